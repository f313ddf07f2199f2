Imports Microsoft.SharePoint.Client

''' <summary>
''' The team's SharePoint module: sign-in values of the session, the kinds of list and item work,
''' CAML query pieces, field names of the configured lists and the settings list's layout.
''' </summary>
Partial Public Module mSharePoint

    Public Enum SPAuthenticationMode
        DefaultCredentials = 0
        NTLM = 1
        Forms = 2
        Office365 = 3
    End Enum

    Public Enum CSOMErrorType
        NoError = 0
        ListDontExist = 1
        WrongUserNamePassword = 2
        SiteNotFound = 3
        NetworkError = 4
        OtherError = 5
    End Enum

    ''' <summary>Which list a call works on.</summary>
    Public Enum OperationMode
        Normal = 0
        TicketMode = 1
        KBMode = 2
        DueDateMode = 3
        ConfigureList = 4
        ActivityGroup = 5
        DataUpload = 6
        DeleteAttachments = 7
        ImportContactMode = 8
    End Enum

    ''' <summary>What is done with a list item.</summary>
    Public Enum SharePointActionMode
        CreateMode = 0
        UpdateItem = 1
        NewLisItem = 2
        UpdateListItem = 3
        DeleteListItem = 4
        CreateNewTicket = 5
    End Enum

    ''' <summary>Stored in the draft post's "Ticket.Mode" property.</summary>
    Public Enum eTicketMode
        NewTicket = 0
        EditTicket = 1
        FromEmail = 2
        UPDATE = 3
        Replying = 4
        Sending = 5
        UpdateDocumentSet = 6
    End Enum

    ''' <summary>Which missing fields the mapping dialogs create in the list.</summary>
    Public Enum AutoCreateFieldsMode
        MandatoryFieldsOnly = 0
        UserChosenFields = 1
        All = 2
    End Enum

    ''' <summary>The kinds of list the list picker creates and shows (SharePoint list templates; 0 all).</summary>
    Public Enum enCreateListType
        eAllLists = 0
        eTicketList = 100
        eContactsList = 105
        eDueDateCalendar = 106
    End Enum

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
        GanttTasks = 150
        IssueTracking = 1100
    End Enum

    ''' <summary>How a multi-line text column keeps its text.</summary>
    Public Enum SPNoteFieldType
        Plain = 0
        RichTextOnly = 1
        RichTextFullHtml = 2
    End Enum

    ''' <summary>One column change for cCSOM.UpdateFieldSchemaOfListBatch.</summary>
    Public Class SPFieldUpdate
        Public InternalName As String = ""
        Public DisplayName As String = ""
        Public DataType As FieldType = FieldType.Text
        Public FillInChoice As Boolean
        Public blnMultiSelect As Boolean
        Public ChoiceList As New List(Of String)
        Public FullHTML As Boolean
        Public RichText As Boolean
        Public MultipleValues As Boolean
    End Class

    'The team settings list and its item
    Public Const TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST As String = "TeamIssueTrackerSettings"
    Public Const TEAM_HELPDESK_SHAREPOINT_ITEM_NAME As String = "TeamIssueTrackerSettings"
    Public Const TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST_DESCRIPTION As String = "Settings of the Team Issue Tracker"
    Public Const TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST_TYPE As Integer = 100
    Public Const SETTINGS_FIELD_COUNT As Integer = 13

    ''' <summary>ID of the settings item once read; 0 means "the item titled TEAM_HELPDESK_SHAREPOINT_ITEM_NAME".</summary>
    Public SettingsItemID As Integer = 0

    'Sign-in values of the current session, read by cCSOM
    Public UserName As String = ""
    Public Password As String = ""
    Public Domain As String = ""
    Public STS As String = ""
    Public idpld As String = ""
    Public urn2 As String = ""
    Public urn3 As String = ""
    Public RememberCredential As Boolean = False
    Public Cancelled As Boolean = False
    Public AuthenticationMode As SPAuthenticationMode = SPAuthenticationMode.DefaultCredentials

    ' Tracking columns the background checks (077) read: 1 = still to be notified, 0 = notified.
    Public Const TRACKING_DUE_DATE As String = "TITDueDateTracking"
    Public Const TRACKING_RESPONSE_DATE As String = "TITResponseDateTracking"
    Public Const TRACKING_SLA_DUE As String = "TITSLADueTracking"
    Public Const TRACKING_SLA_RESPONSE As String = "TITSLAResponseTracking"

    ''' <summary>
    ''' Sorts a failed request: a missing list, a refused sign-in, an unknown site or a network failure.
    ''' </summary>
    Public Function GetErrorType(ByVal objError As ErrObject) As CSOMErrorType
        If objError Is Nothing OrElse objError.Number = 0 Then Return CSOMErrorType.NoError
        Dim strText As String = LCase(objError.Description & "")
        If InStr(strText, "does not exist") > 0 AndAlso InStr(strText, "list") > 0 Then Return CSOMErrorType.ListDontExist
        If InStr(strText, "(401)") > 0 Or InStr(strText, "(403)") > 0 Or InStr(strText, "unauthorized") > 0 Or InStr(strText, "forbidden") > 0 Then Return CSOMErrorType.WrongUserNamePassword
        If InStr(strText, "(404)") > 0 Or InStr(strText, "file not found") > 0 Then Return CSOMErrorType.SiteNotFound
        If InStr(strText, "unable to connect") > 0 Or InStr(strText, "name could not be resolved") > 0 Then Return CSOMErrorType.NetworkError
        Return CSOMErrorType.OtherError
    End Function

    ''' <summary>
    ''' Field element for AddFieldAsXml; * stands for a double quote until the end. blnInternal
    ''' keeps the column off the forms; noteType sets how a multi-line column keeps its text.
    ''' </summary>
    Public Function NewFieldSP(ByVal blnRequired As Boolean, ByVal strInternalName As String, ByVal intType As FieldType, Optional ByVal blnInternal As Boolean = False, Optional ByVal noteType As SPNoteFieldType = SPNoteFieldType.Plain, Optional ByVal strDisplayName As String = "") As String
        Dim strXml As String
        If strDisplayName = "" Then strDisplayName = strInternalName
        strXml = "<Field Type=*" & intType.ToString & "* Name=*" & strInternalName & "* StaticName=*" & strInternalName & "* DisplayName=*" & System.Security.SecurityElement.Escape(strDisplayName) & "* Required=*" & IIf(blnRequired, "TRUE", "FALSE") & "*"
        If blnInternal Then strXml = strXml & " ShowInNewForm=*FALSE* ShowInEditForm=*FALSE*"
        If intType = FieldType.Note Then
            Select Case noteType
                Case SPNoteFieldType.RichTextOnly : strXml = strXml & " RichText=*TRUE* RichTextMode=*Compatible* NumLines=*6*"
                Case SPNoteFieldType.RichTextFullHtml : strXml = strXml & " RichText=*TRUE* RichTextMode=*FullHtml* NumLines=*6*"
                Case Else : strXml = strXml & " RichText=*FALSE* NumLines=*6*"
            End Select
        End If
        strXml = strXml & " />"
        Return Replace(strXml, "*", Chr(34))
    End Function

    ''' <summary>The note columns strTPS0 to strTPS12 of a new settings list.</summary>
    Public Function GetAddSettingsFieldsXML() As Collection
        Dim colFields As New Collection
        For i As Integer = 0 To SETTINGS_FIELD_COUNT - 1
            colFields.Add(NewFieldSP(False, "strTPS" & i, FieldType.Note, True, SPNoteFieldType.Plain))
        Next
        Return colFields
    End Function

    ''' <summary>ViewFields element of the given columns (all strTPS columns and Title when none given).</summary>
    Public Function GetSettingsDataFieldsXML(Optional ByVal lstFields As List(Of String) = Nothing) As String
        Dim strXML As String = "<ViewFields><FieldRef Name=*ID* /><FieldRef Name=*Title* /><FieldRef Name=*Created* />"
        If lstFields Is Nothing OrElse lstFields.Count = 0 Then
            lstFields = New List(Of String)
            For i As Integer = 0 To SETTINGS_FIELD_COUNT - 1
                lstFields.Add("strTPS" & i)
            Next
        End If
        For Each strField As String In lstFields
            If strField <> "ID" And strField <> "Title" And strField <> "Created" Then strXML = strXML & "<FieldRef Name=*" & strField & "* />"
        Next
        Return strXML & "</ViewFields>"
    End Function

    ''' <summary>Query of the settings item: by its ID, else by its title.</summary>
    Public Function GetSettingsDataQueryXML(Optional ByVal intItemID As Integer = 0) As String
        If intItemID > 0 Then
            Return "<Query><Where><Eq><FieldRef Name=*ID* /><Value Type=*Counter*>" & intItemID & "</Value></Eq></Where></Query>"
        End If
        Return "<Query><Where><Eq><FieldRef Name=*Title* /><Value Type=*Text*>" & TEAM_HELPDESK_SHAREPOINT_ITEM_NAME & "</Value></Eq></Where></Query>"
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

    ''' <summary>
    ''' The column of the selected configured list mapped to a ticket field; the list's own
    ''' columns (ID, Created, Modified, Author, Editor, Title, Attachments) keep their names.
    ''' </summary>
    Public Function GetSharePointFieldName(ByVal strOutlookField As String) As String
        On Error GoTo ErrorHandler
        Dim strField As String = ""
10:     If Not objSelectedConfigureList Is Nothing AndAlso Not objSelectedConfigureList.Mappings Is Nothing Then
20:         strField = objSelectedConfigureList.Mappings.GetSharePointField(strOutlookField)
30:     End If
40:     If strField = "" Then
50:         Select Case strOutlookField
                Case "ID", "Created", "Modified", "Author", "Editor", "Attachments", "Title"
60:                 strField = strOutlookField
70:         End Select
80:     End If
90:     Return strField
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetSharePointFieldName", strOutlookField)
        Return ""
    End Function

    ''' <summary>The SharePoint column type for a data type name.</summary>
    Public Function GetEquivalentSharePointDataType(ByVal strDataType As String) As FieldType
        Select Case LCase(Trim(strDataType & ""))
            Case "user", "person or group" : Return FieldType.User
            Case "number", "integer", "double" : Return FieldType.Number
            Case "datetime", "date/time", "date" : Return FieldType.DateTime
            Case "boolean", "yes/no" : Return FieldType.Boolean
            Case "currency" : Return FieldType.Currency
            Case "note", "multiple lines of text" : Return FieldType.Note
            Case "choice" : Return FieldType.Choice
            Case "multichoice" : Return FieldType.MultiChoice
            Case Else : Return FieldType.Text
        End Select
    End Function

    ''' <summary>
    ''' A column name for a new column made from a ticket field: "TIT" and the letters and digits
    ''' of the field ("Problem Category" gives "TITProblemCategory"; "CF_Region" gives "TITRegion").
    ''' </summary>
    Public Function GetCandidateSharePointFieldNameFromOutlookFieldName(ByVal strOutlookField As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim strName As String = strOutlookField & ""
        For Each strTag As String In New String() {"CLP_", "CLC_", "CF_", "CL_"}
            If strName.StartsWith(strTag, StringComparison.Ordinal) Then strName = Mid(strName, Len(strTag) + 1) : Exit For
        Next
        For Each c As Char In strName
            If Char.IsLetterOrDigit(c) AndAlso AscW(c) < 128 Then sb.Append(c)
        Next
        If sb.Length = 0 Then Return ""
        Return "TIT" & sb.ToString
    End Function

    ''' <summary>
    ''' A file name SharePoint takes: refused characters become "_", leading and trailing dots and
    ''' spaces go, at most 100 characters.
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
    ''' The names a person column holds: one user, several (joined with "; "), or the "12;#Name" text form.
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
    ''' One CAML comparison: strOperator is =, &lt;&gt;, &gt;, &gt;=, &lt;, &lt;=, Contains,
    ''' BeginsWith, IsNull or IsNotNull; blnCurrentUser compares a person column with the signed-in user.
    ''' </summary>
    Public Function getQueryXMLLogicalOperator(ByVal strFieldName As String, ByVal strValue As String, ByVal strValueType As String, ByVal strOperator As String, ByVal blnCurrentUser As Boolean) As String
        Dim strTag As String = GetCAMLOperatorTag(strOperator)
        If strTag = "IsNull" Or strTag = "IsNotNull" Then Return "<" & strTag & "><FieldRef Name='" & strFieldName & "' /></" & strTag & ">"
        If blnCurrentUser Then Return "<" & strTag & "><FieldRef Name='" & strFieldName & "' /><Value Type='Integer'><UserID /></Value></" & strTag & ">"
        Return "<" & strTag & "><FieldRef Name='" & strFieldName & "' /><Value Type='" & strValueType & "'>" & System.Security.SecurityElement.Escape(strValue & "") & "</Value></" & strTag & ">"
    End Function

    ''' <summary>As getQueryXMLLogicalOperator for a date column; blnIncludeTime compares the time too.</summary>
    Public Function getQueryXMLLogicalOperatorDate(ByVal strFieldName As String, ByVal dtValue As Object, ByVal strOperator As String, ByVal blnIncludeTime As Boolean) As String
        Dim strTag As String = GetCAMLOperatorTag(strOperator)
        Dim strDate As String = Format(CDate(dtValue), IIf(blnIncludeTime, "yyyy-MM-ddTHH:mm:ssZ", "yyyy-MM-dd"))
        Return "<" & strTag & "><FieldRef Name='" & strFieldName & "' /><Value Type='DateTime'" & IIf(blnIncludeTime, " IncludeTimeValue='TRUE'", "") & ">" & strDate & "</Value></" & strTag & ">"
    End Function

    Private Function GetCAMLOperatorTag(ByVal strOperator As String) As String
        Select Case LCase(Trim(strOperator))
            Case "=" : Return "Eq"
            Case "<>", "!=" : Return "Neq"
            Case ">" : Return "Gt"
            Case ">=" : Return "Geq"
            Case "<" : Return "Lt"
            Case "<=" : Return "Leq"
            Case "contains", "like" : Return "Contains"
            Case "beginswith" : Return "BeginsWith"
            Case "isnull" : Return "IsNull"
            Case "isnotnull" : Return "IsNotNull"
            Case Else : Return strOperator
        End Select
    End Function

    ''' <summary>
    ''' Points the connection at the list a kind of work needs: the KB list, the due-date calendar,
    ''' or the selected configured ticket list (settings list for Normal).
    ''' </summary>
    Public Sub AssignSharePointPathAndName(ByVal objConnection As cSharePointConnection, ByVal intMode As OperationMode)
        On Error GoTo ErrorHandler
10:     If objConnection Is Nothing Then Exit Sub
20:     Select Case intMode
            Case OperationMode.KBMode
30:             objConnection.ServerPath = objTeamSettings.KBListSiteURL
40:             objConnection.ListName = objTeamSettings.KBListName
50:             objConnection.ListGUID = objTeamSettings.KBListGUID
60:         Case OperationMode.DueDateMode
70:             objConnection.ServerPath = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListSiteURL", VariantType.String)
80:             objConnection.ListName = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListName", VariantType.String)
90:             objConnection.ListGUID = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListGUID", VariantType.String)
100:        Case OperationMode.Normal
110:            objConnection.ServerPath = objMySettings.SharePointSettingsSiteURL
120:            objConnection.ListName = TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST
130:            objConnection.ListGUID = ""
140:        Case Else
150:            If objSelectedConfigureList Is Nothing Then Exit Sub
160:            objConnection.ServerPath = objSelectedConfigureList.ListSiteURL
170:            objConnection.ListName = objSelectedConfigureList.ListName
180:            objConnection.ListGUID = objSelectedConfigureList.ListGUID
190:    End Select
200:    Call ReadCredential(objConnection.ServerPath)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.AssignSharePointPathAndName", CStr(intMode))
    End Sub

    ''' <summary>True when the list of the kind of work holds an item of that ID.</summary>
    Public Function ItemIDExistsInSharePointList(ByVal intItemID As Integer, ByVal intMode As OperationMode) As Boolean
        On Error GoTo ErrorHandler
        Dim objConnection As New cSharePointConnection
        Dim blnAuthenticated As Boolean
10:     AssignSharePointPathAndName(objConnection, intMode)
20:     Dim colItems = objConnection.GetListItems(New List(Of String) From {"ID"}, "<Query><Where><Eq><FieldRef Name='ID' /><Value Type='Counter'>" & intItemID & "</Value></Eq></Where></Query>", blnAuthenticated)
30:     If colItems Is Nothing Then Return False
40:     Return colItems.Count > 0
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ItemIDExistsInSharePointList", CStr(intItemID))
        Return False
    End Function

    ''' <summary>Deletes the item from the list of the kind of work.</summary>
    Public Function DeleteItemFromSharePoint(ByVal intItemID As Integer, ByVal intMode As OperationMode) As Boolean
        On Error GoTo ErrorHandler
        Dim objConnection As New cSharePointConnection
10:     AssignSharePointPathAndName(objConnection, intMode)
20:     Return objConnection.DeleteListItem(intItemID)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.DeleteItemFromSharePoint", CStr(intItemID))
        Return False
    End Function

    ''' <summary>Opens the item's display form in the browser.</summary>
    Public Sub OpenSharePointItemIDInWebBrowser(ByVal intItemID As Integer, ByVal strSiteURL As String, ByVal strListName As String)
        On Error GoTo ErrorHandler
10:     Process.Start(fncClearEndSlash(strSiteURL) & "/Lists/" & strListName & "/DispForm.aspx?ID=" & intItemID)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.OpenSharePointItemIDInWebBrowser", CStr(intItemID))
    End Sub

    ''' <summary>Saves the mail as a .msg file in the temp folder and returns its path; "" on failure.</summary>
    Public Function GetMSGFileFromEmail(ByVal objMailItem As Object) As String
        On Error GoTo ErrorHandler
        Dim strPath As String
10:     strPath = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".msg")
20:     objMailItem.SaveAs(strPath, 3)
30:     If IO.File.Exists(strPath) Then Return strPath
40:     Return ""
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.GetMSGFileFromEmail", "")
        Return ""
    End Function

    ''' <summary>
    ''' After the background check has notified, sets each given tracking column of the items
    ''' (colItems holds item IDs) to its value in one batch on the selected configured list.
    ''' </summary>
    Public Sub UpdateTITTrackingResumeBooleanFieldsInBatch(ByVal colItems As Collection, ByVal dicFields As Dictionary(Of String, cNameValuePair))
        On Error GoTo ErrorHandler
        Dim objConnection As New cSharePointConnection
10:     If colItems Is Nothing OrElse colItems.Count = 0 Then Exit Sub
20:     AssignSharePointPathAndName(objConnection, OperationMode.TicketMode)
30:     objConnection.UpdateMultipleItemsInList(colItems, dicFields)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.UpdateTITTrackingResumeBooleanFieldsInBatch", "")
    End Sub

    ''' <summary>
    ''' "/sites/team/Lists/Tickets/AllItems.aspx" gives "/Lists/Tickets/AllItems.aspx", the part
    ''' after the site address; a library view ".../Docs/Forms/AllItems.aspx" gives "/Docs/Forms/AllItems.aspx".
    ''' </summary>
    Public Function GetListViewURLRelative(ByVal strDefaultViewUrl As String) As String
        Dim intPos As Integer = InStr(1, strDefaultViewUrl, "/Lists/", CompareMethod.Text)
        If intPos > 0 Then Return Mid(strDefaultViewUrl, intPos)
        intPos = InStr(1, strDefaultViewUrl, "/Forms/", CompareMethod.Text)
        If intPos > 0 Then Return Mid(strDefaultViewUrl, InStrRev(strDefaultViewUrl, "/", intPos - 1))
        intPos = InStrRev(strDefaultViewUrl, "/")
        If intPos > 1 Then intPos = InStrRev(strDefaultViewUrl, "/", intPos - 1)
        Return Mid(strDefaultViewUrl, Math.Max(intPos, 1))
    End Function

End Module
