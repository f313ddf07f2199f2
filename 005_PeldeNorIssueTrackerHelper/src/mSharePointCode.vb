Imports Microsoft.SharePoint.Client

''' <summary>
''' The family's SharePoint module: connections to the configured ticket, KB and calendar lists,
''' items and fields read and written through the client object model, CAML query pieces.
''' </summary>
Public Module mSharePoint

    ''' <summary>Which list a call works on.</summary>
    Public Enum OperationMode
        TicketMode = 0
        KBMode = 1
        DueDateMode = 2
        ListTickets = 3
        Search = 4
        DeleteTicket = 5
        ' The team's SharePoint contacts list (callers imported into a ticket).
        ImportContactMode = 8
        Ticket = TicketMode
        KB = KBMode
    End Enum

    ''' <summary>What PerformSharePointOperation and ToSharePoint do with the item.</summary>
    Public Enum SharePointActionMode
        Create = 0
        Update = 1
        MailMode = 2
        NewLisItem = 3
        UpdateListItem = 4
        DeleteListItem = 5
    End Enum

    ''' <summary>Which tracking flag a background check sets.</summary>
    Public Enum enType2
        DueDateLapse = 0
        RespondDateLapse = 1
        NotifySLABreachRespondTime = 2
    End Enum

    ''' <summary>Stored in the draft post's "Ticket.Mode" property.</summary>
    Public Enum eTicketMode
        NewTicket = 0
        EditTicket = 1
        RaisedFromEmail = 2
        NewEmpty = 3
        JustADiscussion = 4
        ClosedTicket = 5
        WebMode = 6
    End Enum

    ''' <summary>Which missing fields the mapping dialogs create in the list.</summary>
    Public Enum AutoCreateFieldsMode
        MandatoryFieldsOnly = 0
        UserChosenFields = 1
        All = 2
    End Enum

    ''' <summary>The kinds of list the list picker creates, as SharePoint list templates.</summary>
    Public Enum enCreateListType
        TicketList = 100
        KnowledgeBase = 101
        Contacts = 105
        SharePointDueDateCalendar = 106
    End Enum

    ''' <summary>The site templates a new site is made from (as 009's list of them).</summary>
    Public Enum SharePointSiteType
        BlankSite = 0
        TeamSite = 1
        ProjectSite = 2
        DocumentCenter = 3
        Blog = 4
        BasicMeetingWorkspace = 5
        BlankMeetingWorkspace = 6
        DecisionMeetingWorkspace = 7
        SocialMeetingWorkspace = 8
        MultipageMeetingWorkspace = 9
        DocumentWorkspace = 10
        GroupWorkSite = 11
    End Enum

    ''' <summary>The connection the list picker creates sites and lists through.</summary>
    Public objSharePoint As cSharePointConnection

    ''' <summary>How a multi-line text field keeps its text.</summary>
    Public Enum SPNoteFieldType
        Plain = 0
        RichTextOnly = 1
        RichTextFullHtml = 2
    End Enum

    ''' <summary>How a caller or technician column keeps its people (cConfiguredList).</summary>
    Public Enum eSharePointDataType
        ePersonOrGroup = 0
        eSingleLineOfText = 1
    End Enum

    ''' <summary>The Outlook fields of the KB list, loaded by PopulateOutlookFieldsKB.</summary>
    Public colKbFields As New cOutlookFieldsKB

    ' Tracking columns the background checks (006) read: 1 = still to be notified, 0 = notified.
    Public Const TRACKING_DUE_DATE As String = "TITDueDateTracking"
    Public Const TRACKING_RESPONSE_DATE As String = "TITResponseDateTracking"
    Public Const TRACKING_SLA_DUE As String = "TITSLADueTracking"
    Public Const TRACKING_SLA_RESPONSE As String = "TITSLAResponseTracking"

#Region "Connections"

    ''' <summary>
    ''' A connection to the list, signed in with the credentials kept for its site. Connections
    ''' are kept per site and list in dicSharePointConnections; blnNew makes a fresh one.
    ''' </summary>
    Public Function GetSharePointConnection(ByVal strSiteURL As String, ByVal strListName As String, ByVal strListGUID As String, Optional ByVal blnNew As Boolean = False) As cSharePointConnection
        On Error GoTo ErrorHandler
        Dim strKey As String
        Dim objConnection As cSharePointConnection = Nothing
10:     If Trim(strSiteURL & "") = "" Then Return Nothing
20:     strKey = LCase(fncClearEndSlash(strSiteURL) & "|" & strListName & "|" & strListGUID)
30:     Call ReadCredential(strSiteURL)
40:     If Not blnNew AndAlso dicSharePointConnections.TryGetValue(strKey, objConnection) Then Return objConnection
50:     objConnection = New cSharePointConnection(fncClearEndSlash(strSiteURL), strListName, strListGUID)
60:     dicSharePointConnections(strKey) = objConnection
70:     Return objConnection
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointConnection", strSiteURL & " " & strListName)
        Return Nothing
    End Function

    ''' <summary>
    ''' A connection to the list after checking that the site signs in and holds it; Nothing (and,
    ''' with blnShowMessage, a message to the user) when it cannot be reached.
    ''' </summary>
    Public Function ConnectToSharePointListCommonCode(ByVal strSiteURL As String, ByVal strListName As String, ByVal strListGUID As String, ByVal blnShowMessage As Boolean) As cSharePointConnection
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
        Dim blnAuthenticated As Boolean = False
10:     objConnection = GetSharePointConnection(strSiteURL, strListName, strListGUID)
20:     If objConnection Is Nothing Then Return Nothing
30:     If objConnection.GetListInfo(strListGUID, strListName) Is Nothing Then
40:         If blnShowMessage Then subSendMessage("The list '" & strListName & "' could not be reached on " & strSiteURL)
50:         Return Nothing
60:     End If
70:     Return objConnection
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ConnectToSharePointListCommonCode", strSiteURL & " " & strListName)
        Return Nothing
    End Function

    ''' <summary>
    ''' The connection for a kind of work: tickets (the selected configured list), the KB list,
    ''' or the due-date calendar list; it is kept in objSharePoint as well.
    ''' </summary>
    Public Function ConnectToSharePointListCommonCode(ByVal intMode As OperationMode, Optional ByVal blnShowMessage As Boolean = False) As cSharePointConnection
        On Error GoTo ErrorHandler
        Dim strSite As String = "", strList As String = "", strGUID As String = ""
5:      objSharePoint = Nothing
10:     If Not GetListAddressForMode(intMode, strSite, strList, strGUID) Then Return Nothing
20:     objSharePoint = ConnectToSharePointListCommonCode(strSite, strList, strGUID, blnShowMessage)
30:     Return objSharePoint
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ConnectToSharePointListCommonCode(mode)", CStr(intMode))
        Return Nothing
    End Function

    ''' <summary>
    ''' The team's settings list, made when the site has none yet: a hidden list
    ''' "TeamIssueTrackerSettings" with the note columns strTPS0 to strTPS12 and one item holding a
    ''' new team's defaults (InitializeSettingsListData). True when the list is there afterwards.
    ''' </summary>
    Public Function EnsureTeamSettingsList(ByVal objConnection As cSharePointConnection) As Boolean
        On Error GoTo ErrorHandler
        Dim ctx As ClientContext
        Dim objList As List
        Dim objNew As cTeamSettings
10:     If objConnection Is Nothing OrElse Trim(objConnection.ServerPath & "") = "" Then Return False
20:     Call ReadCredential(objConnection.ServerPath)
30:     If objConnection.GetListInfo(objConnection.ListGUID, "TeamIssueTrackerSettings") IsNot Nothing Then Return True
40:     ctx = GetListClientContext(objConnection.ServerPath)
50:     objList = ctx.Web.Lists.Add(New ListCreationInformation With {.Title = "TeamIssueTrackerSettings", .TemplateType = ListTemplateType.GenericList})
60:     objList.Hidden = True
70:     objList.Update()
80:     For i As Integer = 0 To 12
90:         objList.Fields.AddFieldAsXml(NewFieldSP(False, "strTPS" & i, FieldType.Note, True, SPNoteFieldType.Plain), False, AddFieldOptions.AddFieldInternalNameHint)
100:    Next
110:    ctx.ExecuteQuery()
120:    objNew = New cTeamSettings
130:    objNew.InitializeSettingsListData()
140:    objNew.SaveAllGeneralSettingsFromDictionary()
150:    Dim objItem As ListItem = objList.AddItem(New ListItemCreationInformation)
160:    objItem("Title") = "TeamIssueTrackerSettings"
170:    objItem("strTPS0") = objNew.objGeneralSettings.ToStringText
180:    objItem("strTPS4") = objNew.dicProblemStatuses.ToStringText
190:    objItem.Update()
200:    ctx.ExecuteQuery()
210:    Return True
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.EnsureTeamSettingsList", "")
        Return False
    End Function

    ''' <summary>
    ''' As ConnectToSharePointListCommonCode, without checking the list first.
    ''' </summary>
    Public Function AssignSharePointPathAndName(ByVal intMode As OperationMode, ByVal blnNew As Boolean) As cSharePointConnection
        On Error GoTo ErrorHandler
        Dim strSite As String = "", strList As String = "", strGUID As String = ""
10:     If Not GetListAddressForMode(intMode, strSite, strList, strGUID) Then Return Nothing
20:     Return GetSharePointConnection(strSite, strList, strGUID, blnNew)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.AssignSharePointPathAndName", CStr(intMode))
        Return Nothing
    End Function

    Private Function GetListAddressForMode(ByVal intMode As OperationMode, ByRef strSite As String, ByRef strList As String, ByRef strGUID As String) As Boolean
        Select Case intMode
            Case OperationMode.KBMode
                If objTeamSettings Is Nothing Then Return False
                strSite = objTeamSettings.KBListSiteURL : strList = objTeamSettings.KBListName : strGUID = objTeamSettings.KBListGUID
            Case OperationMode.ImportContactMode
                If objTeamSettings Is Nothing Then Return False
                strSite = objTeamSettings.SharePointContactsListSiteURL : strList = objTeamSettings.SharePointContactsListName : strGUID = objTeamSettings.SharePoinContactsListGUID
            Case OperationMode.DueDateMode
                If objTeamSettings Is Nothing Then Return False
                strSite = objTeamSettings.DueDateSharePointCalendarListSiteURL : strList = objTeamSettings.DueDateSharePointCalendarListName : strGUID = objTeamSettings.DueDateSharePointCalendarListGUID
            Case Else
                If objSelectedConfigureList Is Nothing Then Return False
                strSite = objSelectedConfigureList.ListSiteURL : strList = objSelectedConfigureList.ListName : strGUID = objSelectedConfigureList.ListGUID
        End Select
        Return Trim(strSite & "") <> "" And (Trim(strList & "") <> "" Or Trim(strGUID & "") <> "")
    End Function

    ''' <summary>
    ''' A client context for the connection's site, signed in like the connection itself.
    ''' </summary>
    Friend Function GetListClientContext(ByVal strSiteURL As String) As ClientContext
        Dim ctx As New ClientContext(fncClearEndSlash(strSiteURL))
        Select Case Global.PeldeNor.Core.SP.mSharePoint.AuthenticationMode
            Case Global.PeldeNor.Core.SP.mSharePoint.SPAuthenticationMode.Forms
                ctx.AuthenticationMode = ClientAuthenticationMode.FormsAuthentication
                ctx.FormsAuthenticationLoginInfo = New FormsAuthenticationLoginInfo(UserName, Password)
            Case Global.PeldeNor.Core.SP.mSharePoint.SPAuthenticationMode.Office365
                Dim securePassword As New System.Security.SecureString
                For Each c As Char In Password & ""
                    securePassword.AppendChar(c)
                Next
                ctx.Credentials = New SharePointOnlineCredentials(UserName, securePassword)
            Case Global.PeldeNor.Core.SP.mSharePoint.SPAuthenticationMode.NTLM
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

    ''' <summary>
    ''' "http://server/sites/team/Lists/Tickets/AllItems.aspx" gives "http://server/sites/team"
    ''' and the list name "Tickets"; an address with no "/Lists/" part is taken as the site.
    ''' </summary>
    Public Function GetSiteURLAndListName(ByVal strListURL As String, ByRef strListName As String) As String
        On Error GoTo ErrorHandler
        Dim intPos As Integer
        Dim strRest As String
10:     strListName = ""
20:     intPos = InStr(1, strListURL, "/Lists/", CompareMethod.Text)
30:     If intPos = 0 Then Return fncClearEndSlash(Trim(strListURL))
40:     strRest = Mid(strListURL, intPos + Len("/Lists/"))
50:     If InStr(strRest, "/") > 0 Then strRest = Left(strRest, InStr(strRest, "/") - 1)
60:     strListName = Uri.UnescapeDataString(strRest)
70:     Return Left(strListURL, intPos - 1)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSiteURLAndListName", strListURL)
        Return ""
    End Function

#End Region

#Region "Fields"

    ''' <summary>
    ''' The list column mapped to an Outlook field in the selected configured list; "" when the
    ''' field is not mapped. The list's own columns ID, Created, Modified, Author and Editor keep
    ''' their names.
    ''' </summary>
    Public Function GetSharePointFieldName(ByVal strOutlookField As String) As String
        On Error GoTo ErrorHandler
10:     Select Case strOutlookField
            Case "ID", "Created", "Modified", "Author", "Editor", "Attachments", "Title"
20:             If objSelectedConfigureList Is Nothing OrElse objSelectedConfigureList.Mappings Is Nothing OrElse Not objSelectedConfigureList.Mappings.dicList.ContainsKey(strOutlookField) Then Return strOutlookField
30:     End Select
40:     If objSelectedConfigureList Is Nothing OrElse objSelectedConfigureList.Mappings Is Nothing Then Return ""
50:     Return objSelectedConfigureList.Mappings.GetSharePointField(strOutlookField)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointFieldName", strOutlookField)
        Return ""
    End Function

    ''' <summary>The KB list column mapped to an Outlook field; "" when not mapped.</summary>
    Public Function GetSharePointFieldNameKB(ByVal strOutlookField As String) As String
        On Error GoTo ErrorHandler
10:     If objTeamSettings Is Nothing OrElse objTeamSettings.KBMapping Is Nothing Then Return ""
20:     Return objTeamSettings.KBMapping.GetSharePointField(strOutlookField)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointFieldNameKB", strOutlookField)
        Return ""
    End Function

    ''' <summary>"CF_Region" and "CL_Region" give "Region"; other names come back unchanged.</summary>
    Public Function StripCustomFieldsTag(ByVal strOutlookField As String) As String
        If strOutlookField Is Nothing Then Return ""
        For Each strTag As String In New String() {"CLP_", "CLC_", "CF_", "CL_"}
            If strOutlookField.StartsWith(strTag, StringComparison.Ordinal) Then Return Mid(strOutlookField, Len(strTag) + 1)
        Next
        Return strOutlookField
    End Function

    ''' <summary>
    ''' The data type name of an Outlook field type code: 1 text, 3 number, 5 date and time,
    ''' 6 yes/no, 14 currency, 1000000 multi-line text, 2000000 choice, 0 person or group.
    ''' </summary>
    Public Function GetDataType(ByVal lngFieldType As Long) As String
        Select Case lngFieldType
            Case 0 : Return "User"
            Case 3 : Return "Number"
            Case 5 : Return "DateTime"
            Case 6 : Return "Boolean"
            Case 14 : Return "Currency"
            Case 1000000 : Return "Note"
            Case 2000000 : Return "Choice"
            Case Else : Return "Text"
        End Select
    End Function

    ''' <summary>The SharePoint column type for a data type name (GetDataType, KB field types).</summary>
    Public Function GetEquivalentSharePointDataType(ByVal strDataType As String) As FieldType
        Select Case LCase(Trim(strDataType & ""))
            Case "user", "person or group" : Return FieldType.User
            Case "number", "integer" : Return FieldType.Number
            Case "datetime", "date/time", "date" : Return FieldType.DateTime
            Case "boolean", "yes/no" : Return FieldType.Boolean
            Case "currency" : Return FieldType.Currency
            Case "note", "multiple lines of text" : Return FieldType.Note
            Case "choice" : Return FieldType.Choice
            Case Else : Return FieldType.Text
        End Select
    End Function

    ''' <summary>
    ''' A column name for a new column made from an Outlook field: "TIT" and the letters and digits
    ''' of the field name ("Problem Category" gives "TITProblemCategory").
    ''' </summary>
    Public Function GetCandidateSharePointFieldNameFromOutlookFieldName(ByVal strOutlookField As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In StripCustomFieldsTag(strOutlookField & "")
            If Char.IsLetterOrDigit(c) AndAlso AscW(c) < 128 Then sb.Append(c)
        Next
        If sb.Length = 0 Then Return ""
        Return "TIT" & sb.ToString
    End Function

    ''' <summary>
    ''' Field element for AddFieldAsXml (cSharePointConnection.AddNewFields). blnInternal keeps
    ''' the column off the forms (the tracking columns); noteType sets a multi-line column's text.
    ''' </summary>
    Public Function NewFieldSP(ByVal blnRequired As Boolean, ByVal strInternalName As String, ByVal intType As FieldType, Optional ByVal blnInternal As Boolean = False, Optional ByVal noteType As SPNoteFieldType = SPNoteFieldType.Plain, Optional ByVal strDisplayName As String = "") As String
        Dim strXml As String
        If strDisplayName = "" Then strDisplayName = strInternalName
        strXml = "<Field Type=*" & intType.ToString & "* Name=*" & strInternalName & "* StaticName=*" & strInternalName & "* DisplayName=*" & System.Security.SecurityElement.Escape(strDisplayName) & "* Required=*" & IIf(blnRequired, "TRUE", "FALSE") & "*"
        If blnInternal Then strXml = strXml & " ShowInNewForm=*FALSE* ShowInEditForm=*FALSE*"
        If intType = FieldType.Note Then
            Select Case noteType
                Case SPNoteFieldType.Plain : strXml = strXml & " RichText=*FALSE* NumLines=*6*"
                Case SPNoteFieldType.RichTextOnly : strXml = strXml & " RichText=*TRUE* RichTextMode=*Compatible* NumLines=*6*"
                Case SPNoteFieldType.RichTextFullHtml : strXml = strXml & " RichText=*TRUE* RichTextMode=*FullHtml* NumLines=*6*"
            End Select
        End If
        If intType = FieldType.Boolean Then
            strXml = strXml & "><Default>" & IIf(blnInternal, "1", "0") & "</Default></Field>"
        Else
            strXml = strXml & " />"
        End If
        Return Replace(strXml, "*", Chr(34))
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

#End Region

#Region "CAML"

    ''' <summary>
    ''' One CAML condition: "=", "<>", "<", "<=", ">", ">=", "Contains", "BeginsWith", "IsNull",
    ''' "IsNotNull". With blnCurrentUser the value is the signed-in user (&lt;UserID/&gt;).
    ''' </summary>
    Public Function getQueryXMLLogicalOperator(ByVal strFieldName As String, ByVal strValue As String, ByVal strValueType As String, ByVal strOperator As String, ByVal blnCurrentUser As Boolean) As String
        Dim strElement As String = CamlOperatorElement(strOperator)
        Dim strField As String = "<FieldRef Name=""" & strFieldName & """" & IIf(blnCurrentUser And LCase(strValueType) = "user", " LookupId=""TRUE""", "") & " />"
        If strElement = "IsNull" Or strElement = "IsNotNull" Then
            Return "<" & strElement & ">" & strField & "</" & strElement & ">"
        End If
        If blnCurrentUser Then
            If LCase(strValueType) = "user" Then
                Return "<Eq>" & strField & "<Value Type=""Integer""><UserID Type=""Integer"" /></Value></Eq>"
            End If
            Return "<" & strElement & ">" & strField & "<Value Type=""" & strValueType & """><UserID /></Value></" & strElement & ">"
        End If
        Return "<" & strElement & ">" & strField & "<Value Type=""" & strValueType & """>" & System.Security.SecurityElement.Escape(strValue & "") & "</Value></" & strElement & ">"
    End Function

    ''' <summary>
    ''' One CAML date condition; blnIncludeTime compares the time of day as well.
    ''' </summary>
    Public Function getQueryXMLLogicalOperatorDate(ByVal strFieldName As String, ByVal dtValue As Object, ByVal strOperator As String, ByVal blnIncludeTime As Boolean) As String
        Dim strElement As String = CamlOperatorElement(strOperator)
        Dim strField As String = "<FieldRef Name=""" & strFieldName & """ />"
        If strElement = "IsNull" Or strElement = "IsNotNull" Or dtValue Is Nothing Then
            If strElement <> "IsNull" And strElement <> "IsNotNull" Then strElement = "IsNull"
            Return "<" & strElement & ">" & strField & "</" & strElement & ">"
        End If
        Return "<" & strElement & ">" & strField & "<Value Type=""DateTime""" & IIf(blnIncludeTime, " IncludeTimeValue=""TRUE""", "") & ">" & GetSharePointDate(CDate(dtValue)) & "</Value></" & strElement & ">"
    End Function

    Private Function CamlOperatorElement(ByVal strOperator As String) As String
        Select Case LCase(Trim(strOperator))
            Case "=", "eq" : Return "Eq"
            Case "<>", "neq" : Return "Neq"
            Case "<", "lt" : Return "Lt"
            Case "<=", "leq" : Return "Leq"
            Case ">", "gt" : Return "Gt"
            Case ">=", "geq" : Return "Geq"
            Case "contains" : Return "Contains"
            Case "beginswith" : Return "BeginsWith"
            Case "isnull" : Return "IsNull"
            Case "isnotnull" : Return "IsNotNull"
            Case Else : Return "Eq"
        End Select
    End Function

    ''' <summary>A date as SharePoint takes it: ISO 8601 local time, "2024-05-01T14:30:00".</summary>
    Public Function GetSharePointDate(ByVal dtDate As Date) As String
        Return dtDate.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "Items"

    ''' <summary>
    ''' Creates (Create, NewLisItem, MailMode without an existing ID), updates (Update,
    ''' UpdateListItem, MailMode with an existing ID) or deletes (DeleteListItem) the item of the list for intMode with the
    ''' values of dicFields (column and value), adds the files of dicAttachments (file name and
    ''' local path), and returns the item's ID; 0 when it fails.
    ''' </summary>
    Public Function PerformSharePointOperation(ByVal intMode As OperationMode, ByVal intAction As SharePointActionMode, ByVal dicFields As Dictionary(Of String, cNameValuePair), ByVal dicAttachments As Dictionary(Of String, cNameValuePair), ByVal intExistingID As Integer, ByVal objConnection As cSharePointConnection, ByVal blnShowMessage As Boolean) As Integer
        On Error GoTo ErrorHandler
        Dim ctx As ClientContext
        Dim objList As List
        Dim objItem As ListItem
        Dim blnNew As Boolean
10:     If objConnection Is Nothing Then objConnection = ConnectToSharePointListCommonCode(intMode, blnShowMessage)
20:     If objConnection Is Nothing Then Return 0
25:     If intAction = SharePointActionMode.DeleteListItem Then Return IIf(objConnection.DeleteListItem(intExistingID), intExistingID, 0)
30:     blnNew = (intAction = SharePointActionMode.Create Or intAction = SharePointActionMode.NewLisItem Or (intAction = SharePointActionMode.MailMode And intExistingID <= 0))
40:     ctx = GetListClientContext(objConnection.ServerPath)
50:     objList = GetListOfConnection(ctx, objConnection)
60:     If blnNew Then
70:         objItem = objList.AddItem(New ListItemCreationInformation)
80:     Else
90:         objItem = objList.GetItemById(intExistingID)
100:    End If
110:    If dicFields IsNot Nothing Then
120:        For Each objPair As cNameValuePair In dicFields.Values
130:            If objPair IsNot Nothing AndAlso Trim(objPair.FieldName & "") <> "" Then objItem(objPair.FieldName) = ToSharePointValue(objPair.FieldValue)
140:        Next
150:    End If
160:    objItem.Update()
170:    ctx.Load(objItem)
180:    ctx.ExecuteQuery()
190:    If dicAttachments IsNot Nothing AndAlso dicAttachments.Count > 0 Then
200:        Call AddFilesToSharePointItem(ctx, objItem, dicAttachments)
210:    End If
220:    Return objItem.Id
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

    ''' <summary>
    ''' Adds each file (name, local path) to the item's attachments; a file already attached under
    ''' the same name is replaced.
    ''' </summary>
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
    ''' Writes the given columns (each Nothing when left as it is) of a ticket in one update. The
    ''' files of dicFiles become attachments first, and the body's "cid:" links to them become
    ''' links to the attachments. True when the update is saved.
    ''' </summary>
    Public Function UpdateCaseBodyInSharePoint(ByVal intMode As OperationMode, ByVal intItemID As Integer, Optional ByVal objBodyField As cNameValuePair = Nothing, Optional ByVal objStatusField As cNameValuePair = Nothing, Optional ByVal objResolveField As cNameValuePair = Nothing, Optional ByVal objResolutionDateField As cNameValuePair = Nothing, Optional ByVal objReOpenDateField As cNameValuePair = Nothing, Optional ByVal objRejectedField As cNameValuePair = Nothing, Optional ByVal objResponseDateTrackingField As cNameValuePair = Nothing, Optional ByVal objFirstResponseTimeField As cNameValuePair = Nothing, Optional ByVal objCompletedByField As cNameValuePair = Nothing, Optional ByVal dicFiles As Dictionary(Of String, cNameValuePair) = Nothing) As Boolean
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
        Dim ctx As ClientContext
        Dim objItem As ListItem
        Dim strSiteRoot As String
10:     objConnection = ConnectToSharePointListCommonCode(intMode, False)
20:     If objConnection Is Nothing Or intItemID <= 0 Then Return False
30:     ctx = GetListClientContext(objConnection.ServerPath)
40:     objItem = GetListOfConnection(ctx, objConnection).GetItemById(intItemID)
50:     ctx.Load(objItem)
60:     ctx.ExecuteQuery()
70:     If dicFiles IsNot Nothing AndAlso dicFiles.Count > 0 Then
80:         Call AddFilesToSharePointItem(ctx, objItem, dicFiles)
90:         If objBodyField IsNot Nothing Then
100:            strSiteRoot = GetSiteURLLeftOfFirstSlash(objConnection.ServerPath)
110:            For Each objPair As cNameValuePair In dicFiles.Values
120:                If objPair Is Nothing OrElse objPair.ServerRelativeUrl = "" Then Continue For
130:                If Trim(objPair.CID & "") <> "" Then objBodyField.FieldValue = Replace(CStr(objBodyField.FieldValue & ""), "cid:" & objPair.CID, strSiteRoot & objPair.ServerRelativeUrl, , , CompareMethod.Text)
140:                objBodyField.FieldValue = Replace(CStr(objBodyField.FieldValue & ""), "cid:" & objPair.FieldName, strSiteRoot & objPair.ServerRelativeUrl, , , CompareMethod.Text)
150:            Next
160:        End If
170:    End If
180:    For Each objPair As cNameValuePair In New cNameValuePair() {objBodyField, objStatusField, objResolveField, objResolutionDateField, objReOpenDateField, objRejectedField, objResponseDateTrackingField, objFirstResponseTimeField, objCompletedByField}
190:        If objPair IsNot Nothing AndAlso Trim(objPair.FieldName & "") <> "" Then objItem(objPair.FieldName) = ToSharePointValue(objPair.FieldValue)
200:    Next
210:    objItem.Update()
220:    ctx.ExecuteQuery()
230:    Return True
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.UpdateCaseBodyInSharePoint", CStr(intItemID))
        Return False
    End Function

    ''' <summary>
    ''' Writes the same columns (dicFields) to each ticket whose ID colItems holds, in the selected
    ''' configured list, with one request.
    ''' </summary>
    Public Sub UpdateTITTrackingResumeBooleanFieldsInBatch(ByVal colItems As Collection, ByVal dicFields As Dictionary(Of String, cNameValuePair))
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
        Dim ctx As ClientContext
        Dim objList As List
10:     If colItems Is Nothing OrElse colItems.Count = 0 Then Exit Sub
20:     objConnection = ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
30:     If objConnection Is Nothing Then Exit Sub
40:     ctx = GetListClientContext(objConnection.ServerPath)
50:     objList = GetListOfConnection(ctx, objConnection)
60:     For Each varID As Object In colItems
70:         Dim objItem As ListItem = objList.GetItemById(CInt(varID))
80:         For Each objPair As cNameValuePair In dicFields.Values
90:             If Trim(objPair.FieldName & "") <> "" Then objItem(objPair.FieldName) = ToSharePointValue(objPair.FieldValue)
100:        Next
110:        objItem.Update()
120:    Next
130:    ctx.ExecuteQuery()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.UpdateTITTrackingResumeBooleanFieldsInBatch", "")
    End Sub

    ''' <summary>True when the list for intMode holds an item with this ID.</summary>
    Public Function ItemIDExistsInSharePointList(ByVal intItemID As Integer, ByVal intMode As OperationMode) As Boolean
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
        Dim blnAuthenticated As Boolean, blnMore As Boolean
        Dim colItems As List(Of ListItem)
10:     If intItemID <= 0 Then Return False
20:     objConnection = ConnectToSharePointListCommonCode(intMode, False)
30:     If objConnection Is Nothing Then Return False
40:     colItems = objConnection.GetListItems2(New List(Of String)({"ID"}), "<Query><Where><Eq><FieldRef Name=""ID"" /><Value Type=""Counter"">" & intItemID & "</Value></Eq></Where></Query>", blnAuthenticated, blnMore)
50:     Return colItems IsNot Nothing AndAlso colItems.Count > 0
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ItemIDExistsInSharePointList", CStr(intItemID))
        Return False
    End Function

    ''' <summary>Deletes the item from the list for intMode (tickets, KB or calendar).</summary>
    Public Function DeleteItemFromSharePoint(ByVal intItemID As Integer, ByVal intMode As OperationMode) As Boolean
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
10:     objConnection = ConnectToSharePointListCommonCode(intMode, False)
20:     If objConnection Is Nothing Then Return False
30:     Return objConnection.DeleteListItem(intItemID)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.DeleteItemFromSharePoint", CStr(intItemID))
        Return False
    End Function

    ''' <summary>Opens the item's display form in the web browser.</summary>
    Public Sub OpenSharePointItemIDInWebBrowser(ByVal intItemID As Integer, ByVal strSiteURL As String, ByVal strListName As String)
        On Error GoTo ErrorHandler
        Dim strURL As String
10:     strURL = fncClearEndSlash(strSiteURL) & "/Lists/" & Uri.EscapeDataString(FilterOutSymbolsFromListName(strListName)) & "/DispForm.aspx?ID=" & intItemID
20:     Process.Start(strURL)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.OpenSharePointItemIDInWebBrowser", CStr(intItemID))
    End Sub

    ''' <summary>
    ''' The ticket's conversation (the column mapped to HTMLBody). blnTicketDoesNotExist tells a
    ''' missing ticket; blnIsReOpened is True when the ticket is resolved, so that new mail on it
    ''' reopens it.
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

    ''' <summary>The ticket of the selected configured list with all its values; Nothing when absent.</summary>
    Friend Function GetTicketItem(ByVal intTicketID As Integer) As ListItem
        Dim objConnection As cSharePointConnection = ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
        If objConnection Is Nothing Or intTicketID <= 0 Then Return Nothing
        Dim ctx As ClientContext = GetListClientContext(objConnection.ServerPath)
        Dim colItems As ListItemCollection = GetListOfConnection(ctx, objConnection).GetItems(New CamlQuery With {.ViewXml = "<View><Query><Where><Eq><FieldRef Name=""ID"" /><Value Type=""Counter"">" & intTicketID & "</Value></Eq></Where></Query></View>"})
        ctx.Load(colItems)
        ctx.ExecuteQuery()
        If colItems.Count = 0 Then Return Nothing
        Return colItems(0)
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
        Dim strNames As String
10:     If objItem Is Nothing Or strField = "" Then Return objReturn
20:     If Not objItem.FieldValues.ContainsKey(strField) Then Return objReturn
30:     strNames = GetUsersFromSharePointFieldValue(objItem.FieldValues(strField))
40:     For Each strName As String In Split(Replace(strNames, ";", "/"), "/")
50:         strName = Trim(strName)
60:         If strName = "" OrElse objReturn.dicList.ContainsKey(strName) Then Continue For
70:         If objTeamSettings.dicTechnicians.dicList.ContainsKey(strName) Then
80:             objReturn.dicList.Add(strName, objTeamSettings.dicTechnicians.dicList(strName))
90:         Else
100:            objReturn.dicList.Add(strName, New cTechnician With {.Name = strName})
110:        End If
120:    Next
130:    Return objReturn
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetAssignedTechnicianFromSharePointTicket", CStr(intTicketID))
        Return Nothing
    End Function

    ''' <summary>Sets the due-date tracking column to 1 so the due-date check notifies again.</summary>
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
    ''' The names of a person column's value: one user, several users (joined with "; "), or the
    ''' "12;#Name" text form.
    ''' </summary>
    Public Function GetUsersFromSharePointFieldValue(ByVal objValue As Object) As String
        On Error GoTo ErrorHandler
        Dim lstNames As New List(Of String)
10:     If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
20:     If TypeOf objValue Is FieldUserValue Then Return CType(objValue, FieldUserValue).LookupValue
30:     If TypeOf objValue Is FieldLookupValue Then Return CType(objValue, FieldLookupValue).LookupValue
40:     If TypeOf objValue Is IEnumerable AndAlso Not TypeOf objValue Is String Then
50:         For Each v As Object In CType(objValue, IEnumerable)
60:             Dim strName As String = GetUsersFromSharePointFieldValue(v)
70:             If strName <> "" Then lstNames.Add(strName)
80:         Next
90:         Return Join(lstNames.ToArray, "; ")
100:    End If
110:    Dim arrParts() As String = Split(CStr(objValue), ";#")
120:    If UBound(arrParts) = 0 Then Return CStr(objValue)
130:    For i As Integer = 1 To UBound(arrParts) Step 2
140:        If Trim(arrParts(i)) <> "" Then lstNames.Add(arrParts(i))
150:    Next
160:    Return Join(lstNames.ToArray, "; ")
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetUsersFromSharePointFieldValue", "")
        Return ""
    End Function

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
        Dim objConnection As cSharePointConnection
10:     If Trim(strEmail & "") = "" Then Return 0
20:     objConnection = ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
30:     If objConnection Is Nothing Then Return 0
40:     Return objConnection.GetSharePointUserIDFromEmail(strEmail)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointUserIDFromEmail", strEmail)
        Return 0
    End Function

    ''' <summary>The site users of the ticket list's site.</summary>
    Public Function GetAllSharePointUsers() As IEnumerable(Of ListItem)
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection = ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
10:     If objConnection Is Nothing Then Return New List(Of ListItem)
20:     Return objConnection.GetAllSharePointUsers()
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetAllSharePointUsers", "")
        Return New List(Of ListItem)
    End Function

    ''' <summary>
    ''' With the team's contacts list switched on, adds the caller to it, or updates the contact of
    ''' the same e-mail address.
    ''' </summary>
    Public Function AddUpdateCallerInfoToSharePointContactsList(ByVal objCaller As cCaller) As Boolean
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
        Dim ctx As ClientContext
        Dim objList As List
        Dim objItem As ListItem = Nothing
        Dim colItems As ListItemCollection
10:     If objCaller Is Nothing OrElse Trim(objCaller.Email) = "" Then Return False
20:     If objTeamSettings.intEnableSharePointContactsList = 0 Or objTeamSettings.intAutoSaveCallersInSharePointContactsList = 0 Then Return False
30:     objConnection = ConnectToSharePointListCommonCode(objTeamSettings.SharePointContactsListSiteURL, objTeamSettings.SharePointContactsListName, objTeamSettings.SharePoinContactsListGUID, False)
40:     If objConnection Is Nothing Then Return False
50:     ctx = GetListClientContext(objConnection.ServerPath)
60:     objList = GetListOfConnection(ctx, objConnection)
70:     colItems = objList.GetItems(New CamlQuery With {.ViewXml = "<View><Query><Where><Eq><FieldRef Name=""Email"" /><Value Type=""Text"">" & System.Security.SecurityElement.Escape(objCaller.Email) & "</Value></Eq></Where></Query></View>"})
80:     ctx.Load(colItems)
90:     ctx.ExecuteQuery()
100:    If colItems.Count > 0 Then objItem = colItems(0) Else objItem = objList.AddItem(New ListItemCreationInformation)
110:    With objCaller
120:        If Trim(.LastName) = "" And Trim(.FirstName) = "" Then objItem("Title") = .FullName Else objItem("Title") = .LastName
130:        objItem("FirstName") = .FirstName
140:        objItem("FullName") = .FullName
150:        objItem("Email") = .Email
160:        objItem("Company") = .Company
170:        objItem("JobTitle") = .JobTitle
180:        objItem("WorkPhone") = .BusinessPhone
190:        objItem("HomePhone") = .HomePhone
200:        objItem("CellPhone") = .Mobile
210:        objItem("WorkAddress") = .Address
220:        objItem("WorkCity") = .City
230:        objItem("WorkCountry") = .Country
240:    End With
250:    objItem.Update()
260:    ctx.ExecuteQuery()
270:    Return True
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.AddUpdateCallerInfoToSharePointContactsList", objCaller.Email)
        Return False
    End Function

#End Region

#Region "Attachments and mail files"

    ''' <summary>True when one of the files is an image shown in the mail's body (it has a content ID).</summary>
    Public Function ContainsEmbeddedImage(ByVal dicAttachments As Dictionary(Of String, cNameValuePair)) As Boolean
        If dicAttachments Is Nothing Then Return False
        For Each objPair As cNameValuePair In dicAttachments.Values
            If objPair Is Nothing Then Continue For
            If Trim(objPair.CID & "") <> "" Then Return True
            If InStr(LCase(objPair.FieldName & ""), "image0") = 1 Then Return True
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
30:     strPath = fncClearEndSlash(strFolder) & "\" & strName
40:     objMailItem.SaveAs(strPath, 3)
50:     If Not IO.File.Exists(strPath) Then Return Nothing
60:     Return New cNameValuePair With {.FieldName = strName, .FieldValue = strPath, .Size = CInt(New IO.FileInfo(strPath).Length)}
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.CopyMSGAttachmentToDictionary", "")
        Return Nothing
    End Function

    ''' <summary>Saves the mail as a .msg file in the temp folder and returns its path; "" on failure.</summary>
    Public Function GetMSGFileFromEmail(ByVal objMailItem As Object) As String
        On Error GoTo ErrorHandler
        Dim strPath As String
10:     strPath = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateRandomString(7) & ".msg"
20:     objMailItem.SaveAs(strPath, 3)
30:     If IO.File.Exists(strPath) Then Return strPath
40:     Return ""
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetMSGFileFromEmail", "")
        Return ""
    End Function

    ''' <summary>
    ''' A file name SharePoint takes: characters it refuses (~ # % &amp; * { } \ : &lt; &gt; ? / + | ")
    ''' become "_", leading and trailing dots and spaces go, at most 100 characters.
    ''' </summary>
    Public Function getSharePointFriendlyFileName(ByVal strName As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In strName & ""
            If "~#%&*{}\:<>?/+|""".IndexOf(c) >= 0 OrElse Char.IsControl(c) Then sb.Append("_"c) Else sb.Append(c)
        Next
        Dim strReturn As String = sb.ToString.Trim(" "c, "."c)
        If strReturn.Length > 100 Then strReturn = strReturn.Substring(0, 100).Trim(" "c, "."c)
        Return strReturn
    End Function

    ''' <summary>
    ''' Saves the attachments of an Outlook item to a new temp folder and adds each (file name in
    ''' lower case as key; name, path, content ID, size) to dicAttachments. Returns the attachment
    ''' list as JSON (name and size); with blnExistingTicket the names already in dicAttachments
    ''' are kept as they are.
    ''' </summary>
    Public Function CopyAttachmentsToTicket(ByVal objItem As Object, ByRef dicAttachments As Dictionary(Of String, cNameValuePair), ByVal blnExistingTicket As Boolean) As String
        On Error GoTo ErrorHandler
        Dim strFolder As String
        Dim lstJson As New List(Of Dictionary(Of String, Object))
        Dim objAttachments As Object
        Dim intCount As Integer
10:     If dicAttachments Is Nothing Then dicAttachments = New Dictionary(Of String, cNameValuePair)
20:     objAttachments = objItem.Attachments
30:     intCount = objAttachments.Count
40:     If intCount = 0 Then Return "[]"
50:     strFolder = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateRandomString(7)
60:     IO.Directory.CreateDirectory(strFolder)
70:     For i As Integer = 1 To intCount
80:         Dim objAtt As Object = objAttachments.Item(i)
90:         Dim strName As String = getSharePointFriendlyFileName(CStr(objAtt.FileName & ""))
100:        If strName = "" Then strName = "attachment" & i
110:        If blnExistingTicket AndAlso dicAttachments.ContainsKey(LCase(strName)) Then Continue For
120:        Dim strPath As String = strFolder & "\" & strName
130:        objAtt.SaveAsFile(strPath)
140:        Dim strCID As String = ""
150:        On Error Resume Next
160:        strCID = CStr(objAtt.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x3712001F") & "")
170:        Err.Clear()
180:        On Error GoTo ErrorHandler
190:        Dim objPair As New cNameValuePair With {.FieldName = strName, .FieldValue = strPath, .CID = strCID}
200:        If IO.File.Exists(strPath) Then objPair.Size = CInt(New IO.FileInfo(strPath).Length)
210:        dicAttachments(LCase(strName)) = objPair
220:        lstJson.Add(New Dictionary(Of String, Object) From {{"name", strName}, {"size", objPair.Size}})
230:    Next
240:    Return New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(lstJson)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.CopyAttachmentsToTicket", "")
        Return ""
    End Function

    ''' <summary>Removes the given attachments (keyed by address) from the item.</summary>
    Public Function RemoveFilesFromSharePointItem(ByVal objConnection As cSharePointConnection, ByVal intAction As SharePointActionMode, ByVal strListEntryID As String, ByVal intItemID As Integer, ByVal dicFiles As Dictionary(Of String, SharePointAttachment)) As Boolean
        On Error GoTo ErrorHandler
        Dim ctx As ClientContext
        Dim objItem As ListItem
10:     If objConnection Is Nothing Or dicFiles Is Nothing Then Return False
20:     ctx = GetListClientContext(objConnection.ServerPath)
30:     objItem = GetListOfConnection(ctx, objConnection).GetItemById(intItemID)
40:     ctx.Load(objItem.AttachmentFiles)
50:     ctx.ExecuteQuery()
60:     For Each objAtt As Attachment In objItem.AttachmentFiles.ToList
70:         For Each objFile As SharePointAttachment In dicFiles.Values
80:             If String.Equals(objAtt.FileName, fncGetFileName(objFile.FileUrl), StringComparison.OrdinalIgnoreCase) Then objAtt.DeleteObject()
90:         Next
100:    Next
110:    ctx.ExecuteQuery()
120:    Return True
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.RemoveFilesFromSharePointItem", CStr(intItemID))
        Return False
    End Function

#End Region

    ''' <summary>SharePoint list template numbers, as the list picker shows them.</summary>
    Public Enum enSharePointListType
        GenericList = 100
        DocumentLibrary = 101
        Survey = 102
        Links = 103
        Announcements = 104
        Contacts = 105
        Events = 106
        Tasks = 107
        DiscussionBoard = 108
        PictureLibrary = 109
        GanttTasks = 150
        IssueTracking = 1100
    End Enum

End Module
