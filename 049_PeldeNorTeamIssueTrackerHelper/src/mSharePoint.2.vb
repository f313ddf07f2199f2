Imports Microsoft.SharePoint.Client

Partial Public Module mSharePoint

#Region "Connections"

    ''' <summary>A connection to the given list after checking that the site signs in and holds it.</summary>
    Public Function ConnectToSharePointListCommonCode(ByVal strSiteURL As String, ByVal strListName As String, ByVal strListGUID As String, Optional ByVal blnShowMessage As Boolean = False) As cSharePointConnection
        On Error GoTo ErrorHandler
        Dim objConnection As New cSharePointConnection
10:     objConnection.ServerPath = fncClearEndSlash(strSiteURL)
20:     objConnection.ListName = strListName
30:     objConnection.ListGUID = strListGUID
40:     Call ReadCredential(strSiteURL)
50:     If objConnection.GetListInfo(strListGUID, strListName) Is Nothing Then
60:         If blnShowMessage Then subSendMessage("The list '" & strListName & "' could not be reached on " & strSiteURL)
70:         Return Nothing
80:     End If
90:     objSharePoint = objConnection
100:    Return objConnection
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ConnectToSharePointListCommonCode", strSiteURL & " " & strListName)
        Return Nothing
    End Function

    ''' <summary>
    ''' The connection for a kind of work (tickets of the selected configured list, KB list,
    ''' due-date calendar, settings list); it is kept in objSharePoint as well. Nothing (and with
    ''' blnShowMessage a message) when the list cannot be reached.
    ''' </summary>
    Public Function ConnectToSharePointListCommonCode(ByVal intMode As OperationMode, Optional ByVal blnShowMessage As Boolean = False) As cSharePointConnection
        On Error GoTo ErrorHandler
        Dim objConnection As New cSharePointConnection
10:     AssignSharePointPathAndName(objConnection, intMode)
20:     If Trim(objConnection.ServerPath & "") = "" Then Return Nothing
30:     If objConnection.GetListInfo(objConnection.ListGUID, objConnection.ListName) Is Nothing Then
40:         If blnShowMessage Then subSendMessage("The list '" & objConnection.ListName & "' could not be reached on " & objConnection.ServerPath)
50:         Return Nothing
60:     End If
70:     objSharePoint = objConnection
80:     Return objConnection
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ConnectToSharePointListCommonCode", CStr(intMode))
        Return Nothing
    End Function

    ''' <summary>A client context for the site, signed in with the session's values.</summary>
    Friend Function GetListClientContext(ByVal strSiteURL As String) As ClientContext
        Dim ctx As New ClientContext(fncClearEndSlash(strSiteURL))
        Select Case AuthenticationMode
            Case SPAuthenticationMode.Forms
                ctx.AuthenticationMode = ClientAuthenticationMode.FormsAuthentication
                ctx.FormsAuthenticationLoginInfo = New FormsAuthenticationLoginInfo(UserName, Password)
            Case SPAuthenticationMode.Office365
                ctx.Credentials = New SharePointOnlineCredentials(UserName, ToSecureString(Password))
            Case SPAuthenticationMode.NTLM
                ctx.Credentials = New System.Net.NetworkCredential(UserName, Password, Domain)
            Case Else
                ctx.Credentials = System.Net.CredentialCache.DefaultCredentials
        End Select
        Return ctx
    End Function

    Friend Function GetListOfConnection(ByVal ctx As ClientContext, ByVal objConnection As cSharePointConnection) As List
        Dim strGUID As String = Replace(Replace(objConnection.ListGUID & "", "{", ""), "}", "")
        If strGUID <> "" Then Return ctx.Web.Lists.GetById(New Guid(strGUID))
        Return ctx.Web.Lists.GetByTitle(objConnection.ListName)
    End Function

    Public Function ToSecureString(ByVal strText As String) As System.Security.SecureString
        Dim objSecure As New System.Security.SecureString
        For Each c As Char In strText & ""
            objSecure.AppendChar(c)
        Next
        Return objSecure
    End Function

    ''' <summary>"{5F1...}" and "5f1..." are list GUIDs; a list title is not.</summary>
    Public Function IsGUID(ByVal strValue As String) As Boolean
        Dim g As Guid
        Return Guid.TryParse(Replace(Replace(Trim(strValue & ""), "{", ""), "}", ""), g)
    End Function

    ''' <summary>ViewFields element of the given columns; "" when none are given (all columns).</summary>
    Public Function GetFieldsXML(ByVal lstFields As List(Of String)) As String
        If lstFields Is Nothing OrElse lstFields.Count = 0 Then Return ""
        Dim strXML As String = "<ViewFields>"
        For Each strField As String In lstFields
            If Trim(strField & "") <> "" Then strXML = strXML & "<FieldRef Name='" & strField & "' />"
        Next
        Return strXML & "</ViewFields>"
    End Function

#End Region

#Region "Fields"

    ''' <summary>The KB list column mapped to a KB field; "" when not mapped.</summary>
    Public Function GetSharePointFieldNameKB(ByVal strOutlookField As String) As String
        On Error GoTo ErrorHandler
10:     If objTeamSettings Is Nothing OrElse objTeamSettings.KBMapping Is Nothing Then Return ""
20:     Return objTeamSettings.KBMapping.GetSharePointField(strOutlookField)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointFieldNameKB", strOutlookField)
        Return ""
    End Function

    ''' <summary>"CF_Region", "CL_Region", "CLP_Region" and "CLC_Region" give "Region".</summary>
    Public Function StripCustomFieldsTag(ByVal strOutlookField As String) As String
        If strOutlookField Is Nothing Then Return ""
        For Each strTag As String In New String() {"CLP_", "CLC_", "CF_", "CL_"}
            If strOutlookField.StartsWith(strTag, StringComparison.Ordinal) Then Return Mid(strOutlookField, Len(strTag) + 1)
        Next
        Return strOutlookField
    End Function

    ''' <summary>
    ''' The data type name of a field type code: 0 person, 1 text, 3 number, 5 date, 6 yes/no,
    ''' 14 currency, 1000000 multi-line text, 2000000 choice, 3000000 person, 4000000 lookup.
    ''' </summary>
    Public Function GetDataType(ByVal lngFieldType As Long) As String
        Select Case lngFieldType
            Case 0, 3000000 : Return "User"
            Case 3 : Return "Number"
            Case 5 : Return "DateTime"
            Case 6 : Return "Boolean"
            Case 14 : Return "Currency"
            Case 1000000 : Return "Note"
            Case 2000000 : Return "Choice"
            Case 4000000 : Return "Lookup"
            Case Else : Return "Text"
        End Select
    End Function

    ''' <summary>The field type code of a custom field's type name (Text, Number, Date, Yes/No, Choice, Note).</summary>
    Public Function GetOutlookDataTypeFromCustomField(ByVal strType As String) As Long
        Select Case LCase(Trim(strType & ""))
            Case "number", "integer", "double" : Return 3
            Case "date", "datetime", "date/time" : Return 5
            Case "yes/no", "boolean" : Return 6
            Case "currency" : Return 14
            Case "note", "multiple lines of text" : Return 1000000
            Case "choice", "list" : Return 2000000
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>True for the ticket's own date fields (created, due, response, resolution and the like).</summary>
    Public Function IsDateFieldOutlookInternal(ByVal strOutlookField As String) As Boolean
        Select Case strOutlookField
            Case "DueDate", "ResponseDate", "ReceivedTime", "CreationTime", "SentOn", "ResolvedDate", "ReOpenDate", "FirstResponseTime", "LastModificationTime"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>A date text (any culture the machine reads) as SharePoint takes it; "" when not a date.</summary>
    Public Function GetSharePointDateFormatFromString(ByVal objValue As Object) As String
        Dim dtValue As Date = GetCuluturedDate(objValue)
        If Not IsValidDate(dtValue) Then Return ""
        Return GetSharePointDate(dtValue)
    End Function

    ''' <summary>A date as SharePoint takes it: ISO 8601 local time, "2024-05-01T14:30:00".</summary>
    Public Function GetSharePointDate(ByVal dtDate As Date) As String
        Return dtDate.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The choices of a choice column made from a ticket field: categories, types, statuses,
    ''' service levels, importance, companies or the values of a custom list.
    ''' </summary>
    Public Function GetChoiceList(ByVal strOutlookField As String) As List(Of String)
        On Error GoTo ErrorHandler
        Dim lstChoices As New List(Of String)
10:     Select Case strOutlookField
            Case "ProblemCategory"
20:             lstChoices.AddRange(objTeamSettings.dicProblemCategories.dicList.Values.Select(Function(o) DecodeValue(o.Name)))
30:         Case "ProblemType"
40:             lstChoices.AddRange(objTeamSettings.objProblemTypesAllList.dicList.Values)
50:         Case "ProblemStatus"
60:             lstChoices.AddRange(objTeamSettings.dicProblemStatuses.dicList.Keys)
70:         Case "ServiceLevel"
80:             lstChoices.AddRange(objTeamSettings.SLAs.dicList.Keys)
90:         Case "Importance"
100:            lstChoices.AddRange(New String() {"Low", "Normal", "High"})
110:        Case "Company"
120:            lstChoices.AddRange(objTeamSettings.dicCompanies.dicList.Keys)
130:        Case Else
140:            Dim strList As String = StripCustomFieldsTag(strOutlookField)
150:            If objTeamSettings.objCustomLists.DicList.ContainsKey(strList) Then lstChoices.AddRange(objTeamSettings.objCustomLists.DicList(strList).dicList.Values)
160:            If strOutlookField.StartsWith("CLC_") AndAlso objTeamSettings.objParentChildLists.DicList.ContainsKey(strList) Then lstChoices.AddRange(objTeamSettings.objParentChildLists.DicList(strList).dicList.Values)
170:    End Select
180:    Return lstChoices.Distinct.ToList
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetChoiceList", strOutlookField)
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' The captions of the KB fields that must be mapped (question and answer) but are not,
    ''' joined with ", "; "" when all are mapped.
    ''' </summary>
    Public Function UnMappedFieldsKB(ByVal objMappings As cMappings) As String
        On Error GoTo ErrorHandler
        Dim lstMissing As New List(Of String)
10:     For Each strField As String In New String() {"Subject", "HTMLBody"}
20:         If objMappings Is Nothing OrElse Trim(objMappings.GetSharePointField(strField) & "") = "" Then
30:             If colKbFields IsNot Nothing AndAlso colKbFields.dicList.ContainsKey(strField) Then
40:                 lstMissing.Add(colKbFields.dicList(strField).FieldCaption)
50:             Else
60:                 lstMissing.Add(strField)
70:             End If
80:         End If
90:     Next
100:    Return Join(lstMissing.ToArray, ", ")
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.UnMappedFieldsKB", "")
        Return ""
    End Function

    ''' <summary>A text column keeps at most 255 characters: longer values are cut to 250.</summary>
    Public Function Get250CharactersLimitValue(ByVal strValue As String) As String
        If strValue Is Nothing Then Return ""
        If Len(strValue) > 250 Then Return Left(strValue, 250)
        Return strValue
    End Function

#End Region

#Region "Items"

    ''' <summary>
    ''' Creates (CreateMode, NewLisItem, CreateNewTicket, or no existing ID), updates or deletes the
    ''' item of the list for intMode with the values of dicFields (column and value), adds the files
    ''' of dicAttachments (file name and local path), and returns the item's ID; 0 when it fails.
    ''' </summary>
    Public Function PerformSharePointOperation(ByVal intMode As OperationMode, ByVal intAction As SharePointActionMode, ByVal dicFields As Dictionary(Of String, cNameValuePair), ByVal dicAttachments As Dictionary(Of String, cNameValuePair), ByVal intExistingID As Integer, ByVal objConnection As cSharePointConnection, ByVal blnShowMessage As Boolean) As Integer
        On Error GoTo ErrorHandler
        Dim ctx As ClientContext
        Dim objList As List
        Dim objItem As ListItem
        Dim blnNew As Boolean
10:     If objConnection Is Nothing Then objConnection = ConnectToSharePointListCommonCode(intMode, blnShowMessage)
20:     If objConnection Is Nothing Then Return 0
30:     If intAction = SharePointActionMode.DeleteListItem Then Return IIf(objConnection.DeleteListItem(intExistingID), intExistingID, 0)
40:     blnNew = (intAction = SharePointActionMode.CreateMode Or intAction = SharePointActionMode.NewLisItem Or intAction = SharePointActionMode.CreateNewTicket Or intExistingID <= 0)
50:     ctx = GetListClientContext(objConnection.ServerPath)
60:     objList = GetListOfConnection(ctx, objConnection)
70:     If blnNew Then objItem = objList.AddItem(New ListItemCreationInformation) Else objItem = objList.GetItemById(intExistingID)
80:     If dicFields IsNot Nothing Then
90:         For Each objPair As cNameValuePair In dicFields.Values
100:            If objPair IsNot Nothing AndAlso Trim(objPair.FieldName & "") <> "" Then objItem(objPair.FieldName) = ToSharePointValue(objPair.FieldValue)
110:        Next
120:    End If
130:    objItem.Update()
140:    ctx.Load(objItem)
150:    ctx.ExecuteQuery()
160:    If dicAttachments IsNot Nothing AndAlso dicAttachments.Count > 0 Then AddFilesToSharePointItem(ctx, objItem, dicAttachments)
170:    Return objItem.Id
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.PerformSharePointOperation", CStr(intExistingID))
        Return 0
    End Function

    ''' <summary>Dates go as ISO text, yes/no as 1 or 0, Nothing as an empty value.</summary>
    Private Function ToSharePointValue(ByVal objValue As Object) As Object
        If objValue Is Nothing OrElse IsDBNull(objValue) Then Return Nothing
        If TypeOf objValue Is Date Then Return GetSharePointDate(CDate(objValue))
        If TypeOf objValue Is Boolean Then Return IIf(CBool(objValue), 1, 0)
        Return objValue
    End Function

    ''' <summary>Adds each file (name, local path) to the item's attachments, replacing one of the same name.</summary>
    Private Sub AddFilesToSharePointItem(ByVal ctx As ClientContext, ByVal objItem As ListItem, ByVal dicFiles As Dictionary(Of String, cNameValuePair))
        Dim objList As List = objItem.ParentList
        ctx.Load(objList.RootFolder)
        ctx.ExecuteQuery()
        Dim strBase As String = objList.RootFolder.ServerRelativeUrl & "/Attachments/" & objItem.Id & "/"
        For Each objPair As cNameValuePair In dicFiles.Values
            If objPair Is Nothing Then Continue For
            Dim strPath As String = CStr(objPair.FieldValue & "")
            If strPath = "" OrElse Not IO.File.Exists(strPath) Then Continue For
            Dim strName As String = IIf(Trim(objPair.FieldName & "") = "", IO.Path.GetFileName(strPath), objPair.FieldName)
            Using fs As IO.FileStream = IO.File.OpenRead(strPath)
                File.SaveBinaryDirect(ctx, strBase & strName, fs, True)
            End Using
            objPair.ServerRelativeUrl = strBase & strName
        Next
    End Sub

    ''' <summary>
    ''' Writes the given columns (each Nothing when left as it is) of an item in one update. The files
    ''' of dicFiles become attachments first, and the body's "cid:" links to them point at them.
    ''' </summary>
    Public Function UpdateCaseBodyInSharePoint(ByVal intMode As OperationMode, ByVal intItemID As Integer, Optional ByVal objBodyField As cNameValuePair = Nothing, Optional ByVal objStatusField As cNameValuePair = Nothing, Optional ByVal objResolveField As cNameValuePair = Nothing, Optional ByVal objResolutionDateField As cNameValuePair = Nothing, Optional ByVal objReOpenDateField As cNameValuePair = Nothing, Optional ByVal objRejectedField As cNameValuePair = Nothing, Optional ByVal objResponseDateTrackingField As cNameValuePair = Nothing, Optional ByVal objFirstResponseTimeField As cNameValuePair = Nothing, Optional ByVal dicFiles As Dictionary(Of String, cNameValuePair) = Nothing) As Boolean
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
        Dim ctx As ClientContext
        Dim objItem As ListItem
10:     objConnection = ConnectToSharePointListCommonCode(intMode, False)
20:     If objConnection Is Nothing Or intItemID <= 0 Then Return False
30:     ctx = GetListClientContext(objConnection.ServerPath)
40:     objItem = GetListOfConnection(ctx, objConnection).GetItemById(intItemID)
50:     ctx.Load(objItem)
60:     ctx.ExecuteQuery()
70:     If dicFiles IsNot Nothing AndAlso dicFiles.Count > 0 Then
80:         AddFilesToSharePointItem(ctx, objItem, dicFiles)
90:         If objBodyField IsNot Nothing Then
100:            For Each objPair As cNameValuePair In dicFiles.Values
110:                If objPair Is Nothing OrElse objPair.ServerRelativeUrl = "" Then Continue For
120:                If Trim(objPair.CID & "") <> "" Then objBodyField.FieldValue = Replace(CStr(objBodyField.FieldValue & ""), "cid:" & objPair.CID, objPair.ServerRelativeUrl, , , CompareMethod.Text)
130:                objBodyField.FieldValue = Replace(CStr(objBodyField.FieldValue & ""), "cid:" & objPair.FieldName, objPair.ServerRelativeUrl, , , CompareMethod.Text)
140:            Next
150:        End If
160:    End If
170:    For Each objPair As cNameValuePair In New cNameValuePair() {objBodyField, objStatusField, objResolveField, objResolutionDateField, objReOpenDateField, objRejectedField, objResponseDateTrackingField, objFirstResponseTimeField}
180:        If objPair IsNot Nothing AndAlso Trim(objPair.FieldName & "") <> "" Then objItem(objPair.FieldName) = ToSharePointValue(objPair.FieldValue)
190:    Next
200:    objItem.Update()
210:    ctx.ExecuteQuery()
220:    Return True
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.UpdateCaseBodyInSharePoint", CStr(intItemID))
        Return False
    End Function

    ''' <summary>The ticket of the selected configured list with all its values; Nothing when absent.</summary>
    Friend Function GetTicketItem(ByVal intTicketID As Integer) As ListItem
        Dim objConnection As cSharePointConnection = ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
        If objConnection Is Nothing Or intTicketID <= 0 Then Return Nothing
        Dim ctx As ClientContext = GetListClientContext(objConnection.ServerPath)
        Dim colItems As ListItemCollection = GetListOfConnection(ctx, objConnection).GetItems(New CamlQuery With {.ViewXml = "<View><Query><Where><Eq><FieldRef Name='ID' /><Value Type='Counter'>" & intTicketID & "</Value></Eq></Where></Query></View>"})
        ctx.Load(colItems)
        ctx.ExecuteQuery()
        If colItems.Count = 0 Then Return Nothing
        Return colItems(0)
    End Function

    ''' <summary>
    ''' The ticket's conversation (the column mapped to HTMLBody). blnTicketDoesNotExist tells a
    ''' missing ticket; blnIsReOpened is True when the ticket is resolved (new mail reopens it).
    ''' </summary>
    Public Function GetIssueBodyFromSharepointItem(ByVal intTicketID As Integer, ByRef blnTicketDoesNotExist As Boolean, ByRef blnIsReOpened As Boolean) As String
        On Error GoTo ErrorHandler
        Dim objItem As ListItem
        Dim strBodyField As String = GetSharePointFieldName("HTMLBody")
        Dim strResolvedField As String = GetSharePointFieldName("Resolved")
10:     blnTicketDoesNotExist = True
20:     blnIsReOpened = False
30:     objItem = GetTicketItem(intTicketID)
40:     If objItem Is Nothing Then Return ""
50:     blnTicketDoesNotExist = False
60:     If strResolvedField <> "" AndAlso objItem.FieldValues.ContainsKey(strResolvedField) Then blnIsReOpened = CBool(fncNZ(objItem.FieldValues(strResolvedField), VariantType.Boolean))
70:     If strBodyField = "" OrElse Not objItem.FieldValues.ContainsKey(strBodyField) Then Return ""
80:     Return CStr(fncNZ(objItem.FieldValues(strBodyField), VariantType.String))
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetIssueBodyFromSharepointItem", CStr(intTicketID))
        Return ""
    End Function

    ''' <summary>True when the ticket's FirstResponseTime column already holds a date.</summary>
    Public Function IsFirstResponseTimeTaggedInSharePointTicket(ByVal intTicketID As Integer) As Boolean
        On Error GoTo ErrorHandler
        Dim objItem As ListItem = GetTicketItem(intTicketID)
        Dim strField As String = GetSharePointFieldName("FirstResponseTime")
10:     If objItem Is Nothing Or strField = "" Then Return False
20:     If Not objItem.FieldValues.ContainsKey(strField) Then Return False
30:     Return IsValidDate(objItem.FieldValues(strField))
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.IsFirstResponseTimeTaggedInSharePointTicket", CStr(intTicketID))
        Return False
    End Function

    ''' <summary>The technicians the ticket is assigned to (AssignTo), looked up in the team's list.</summary>
    Public Function GetAssignedTechnicianFromSharePointTicket(ByVal intTicketID As Integer) As cTechnicians
        On Error GoTo ErrorHandler
        Dim objItem As ListItem = GetTicketItem(intTicketID)
        Dim strField As String = GetSharePointFieldName("AssignTo")
        Dim objReturn As New cTechnicians
10:     If objItem Is Nothing Or strField = "" Then Return objReturn
20:     If Not objItem.FieldValues.ContainsKey(strField) Then Return objReturn
30:     For Each strName As String In Split(Replace(GetUsersFromSharePointFieldValue(objItem.FieldValues(strField)), ";", "/"), "/")
40:         strName = Trim(strName)
50:         If strName = "" OrElse objReturn.dicList.ContainsKey(strName) Then Continue For
60:         If objTeamSettings.dicTechnicians.dicList.ContainsKey(strName) Then
70:             objReturn.dicList.Add(strName, objTeamSettings.dicTechnicians.dicList(strName))
80:         Else
90:             objReturn.dicList.Add(strName, New cTechnician With {.Name = strName})
100:        End If
110:    Next
120:    Return objReturn
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetAssignedTechnicianFromSharePointTicket", CStr(intTicketID))
        Return Nothing
    End Function

    ''' <summary>Sets a tracking column to 1 so the background check notifies again.</summary>
    Public Sub AddResetDueDateLapsedTrackingToDictionary(ByRef dicList As Dictionary(Of String, Object))
        dicList(TRACKING_DUE_DATE) = 1
    End Sub
    Public Sub AddResetRespondByDateLapsedTrackingToDictionary(ByRef dicList As Dictionary(Of String, Object))
        dicList(TRACKING_RESPONSE_DATE) = 1
    End Sub
    Public Sub AddResetSLABreachDueTimeTrackingToDictionary(ByRef dicList As Dictionary(Of String, Object))
        dicList(TRACKING_SLA_DUE) = 1
    End Sub
    Public Sub AddResetSLABreachResponseTimeTrackingToDictionary(ByRef dicList As Dictionary(Of String, Object))
        dicList(TRACKING_SLA_RESPONSE) = 1
    End Sub

#End Region

#Region "Users"

    ''' <summary>
    ''' The name of the user a person column holds; strName gets the name and intUserID the ID.
    ''' </summary>
    Public Function GetSharePointUserNameFromUserID(ByVal objValue As Object, ByRef strName As String, ByRef intUserID As Integer) As String
        On Error GoTo ErrorHandler
10:     strName = "" : intUserID = 0
20:     If TypeOf objValue Is FieldLookupValue Then
30:         intUserID = CType(objValue, FieldLookupValue).LookupId
40:         strName = CType(objValue, FieldLookupValue).LookupValue
50:     Else
60:         strName = GetUsersFromSharePointFieldValue(objValue)
70:         If TypeOf objValue Is String AndAlso InStr(CStr(objValue), ";#") > 0 Then intUserID = CInt(Val(Split(CStr(objValue), ";#")(0)))
80:     End If
90:     Return strName
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointUserNameFromUserID", "")
        Return strName
    End Function

    ''' <summary>The site user ID of an e-mail address on the ticket list's site; 0 when unknown.</summary>
    Public Function GetSharePointUserIDFromEmail(ByVal strEmail As String) As Integer
        On Error GoTo ErrorHandler
        Dim objCSOM As New cCSOM
10:     If Trim(strEmail & "") = "" Or objSelectedConfigureList Is Nothing Then Return 0
20:     If Not objCSOM.Authenticate(objSelectedConfigureList.ListSiteURL) Then Return 0
30:     Dim objUser As Microsoft.SharePoint.Client.Utilities.PrincipalInfo = objCSOM.GetSharePointUserFromEmail(strEmail)
40:     If objUser Is Nothing Then Return 0
50:     Return objUser.PrincipalId
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointUserIDFromEmail", strEmail)
        Return 0
    End Function

    ''' <summary>The site users of the site.</summary>
    Public Function GetAllSharePointUsers(ByVal strSiteURL As String) As IEnumerable(Of ListItem)
        On Error GoTo ErrorHandler
        Dim objCSOM As New cCSOM
10:     If Not objCSOM.Authenticate(strSiteURL) Then Return New List(Of ListItem)
20:     Return objCSOM.GetAllSharePointUsers()
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetAllSharePointUsers", strSiteURL)
        Return New List(Of ListItem)
    End Function

#End Region

#Region "Attachments and mail files"

    ''' <summary>True when one of the files is an image shown in the mail's body (it has a content ID).</summary>
    Public Function ContainsEmbeddedImage(ByVal dicAttachments As Dictionary(Of String, cNameValuePair)) As Boolean
        If dicAttachments Is Nothing Then Return False
        For Each objPair As cNameValuePair In dicAttachments.Values
            If objPair Is Nothing Then Continue For
            If Trim(objPair.CID & "") <> "" Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Saves the mail as a .msg file (named after its subject) in strFolder and returns it as a
    ''' file to attach (name, path); Nothing when it could not be saved.
    ''' </summary>
    Public Function CopyMSGAttachmentToDictionary(ByVal objMailItem As Object, ByVal strFolder As String) As cNameValuePair
        On Error GoTo ErrorHandler
        Dim strName As String
        Dim strPath As String
10:     strName = getSharePointFriendlyFileName(CStr(objMailItem.Subject & "")) & ".msg"
20:     If strName = ".msg" Then strName = "Message.msg"
30:     IO.Directory.CreateDirectory(strFolder)
40:     strPath = IO.Path.Combine(strFolder, strName)
50:     objMailItem.SaveAs(strPath, 3)
60:     If Not IO.File.Exists(strPath) Then Return Nothing
70:     Return New cNameValuePair With {.FieldName = strName, .FieldValue = strPath, .Size = CInt(New IO.FileInfo(strPath).Length)}
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.CopyMSGAttachmentToDictionary", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Saves the attachments of an Outlook item to a new temp folder and adds each (file name in
    ''' lower case as key; name, path, content ID, size) to dicAttachments; with blnExistingTicket
    ''' the names already there are kept.
    ''' </summary>
    Public Sub CopyAttachmentsToTicket(ByVal objItem As Object, ByRef dicAttachments As Dictionary(Of String, cNameValuePair), ByVal blnExistingTicket As Boolean)
        On Error GoTo ErrorHandler
        Dim strFolder As String
        Dim objAttachments As Object
        Dim intCount As Integer
10:     If dicAttachments Is Nothing Then dicAttachments = New Dictionary(Of String, cNameValuePair)
20:     objAttachments = objItem.Attachments
30:     intCount = objAttachments.Count
40:     If intCount = 0 Then Exit Sub
50:     strFolder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N"))
60:     IO.Directory.CreateDirectory(strFolder)
70:     For i As Integer = 1 To intCount
80:         Dim objAtt As Object = objAttachments.Item(i)
90:         Dim strName As String = getSharePointFriendlyFileName(CStr(objAtt.FileName & ""))
100:        If strName = "" Then strName = "attachment" & i
110:        If blnExistingTicket AndAlso dicAttachments.ContainsKey(LCase(strName)) Then Continue For
120:        Dim strPath As String = IO.Path.Combine(strFolder, strName)
130:        objAtt.SaveAsFile(strPath)
140:        Dim strCID As String = ""
150:        On Error Resume Next
160:        strCID = CStr(objAtt.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x3712001F") & "")
170:        Err.Clear()
180:        On Error GoTo ErrorHandler
190:        Dim objPair As New cNameValuePair With {.FieldName = strName, .FieldValue = strPath, .CID = strCID}
200:        If IO.File.Exists(strPath) Then objPair.Size = CInt(New IO.FileInfo(strPath).Length)
210:        dicAttachments(LCase(strName)) = objPair
220:    Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.CopyAttachmentsToTicket", "")
    End Sub

#End Region

End Module
