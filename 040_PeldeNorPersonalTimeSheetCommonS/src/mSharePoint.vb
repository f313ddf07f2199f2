Imports Microsoft.SharePoint.Client

''' <summary>
''' The personal time-sheet lists on the SharePoint site (appointment list and task list named in the
''' settings): field names from the Outlook-to-list mappings, CAML pieces, the writing of one list
''' item, and the sign-in values that cCSOM reads besides PeldeNor.Core.SP's user name and password.
''' </summary>
Public Module mSharePoint

    'Sign-in values of the current session (federation service, remember choice, cancelled login)
    Public STS As String = ""
    Public idpld As String = ""
    Public urn2 As String = ""
    Public urn3 As String = ""
    Public RememberCredential As Boolean = False
    Public Cancelled As Boolean = False

    ' the length of one week in seconds (the search's week windows)
    Public Const DWM_WEEK_SECONDS As Long = 7 * 24 * 3600

    ''' <summary>
    ''' The list column mapped to an Outlook field in the appointment or the task mapping; the
    ''' list's own columns (ID, Created, Author…) keep their names.
    ''' </summary>
    Public Function GetSharePointFieldName(ByVal strOutlookField As String, ByVal blnAppointment As Boolean) As String
        Dim strField As String = ""
10:     On Error GoTo ErrorHandler
20:     If Not objMySettings Is Nothing Then
30:         If blnAppointment Then
40:             If Not objMySettings.MappingAppointments Is Nothing Then strField = objMySettings.MappingAppointments.GetSharePointField(strOutlookField)
50:         Else
60:             If Not objMySettings.MappingTasks Is Nothing Then strField = objMySettings.MappingTasks.GetSharePointField(strOutlookField)
70:         End If
80:     End If
90:     If strField = "" Then
100:        Select Case strOutlookField
                Case "ID", "Created", "Modified", "Author", "Editor", "Attachments", "Title"
110:                strField = strOutlookField
120:        End Select
130:    End If
140:    Return strField
ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl(), "mSharePoint.GetSharePointFieldName", strOutlookField)
        Return ""
    End Function

    ''' <summary>A date as the list stores it (ISO 8601, no zone).</summary>
    Public Function GetSharePointDate(ByVal dtDate As Date) As String
        Return dtDate.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The custom field's own name without its CF_/CL_/CLP_/CLC_ tag.</summary>
    Public Function StripCustomFieldsTag(ByVal strOutlookField As String) As String
        If strOutlookField Is Nothing Then Return ""
        For Each strTag As String In New String() {"CLP_", "CLC_", "CF_", "CL_"}
            If strOutlookField.StartsWith(strTag, StringComparison.Ordinal) Then Return Mid(strOutlookField, Len(strTag) + 1)
        Next
        Return strOutlookField
    End Function

    ''' <summary>One CAML comparison of a column with a value (blnCurrentUser: with the signed-in user).</summary>
    Public Function getQueryXMLLogicalOperator(ByVal strFieldName As String, ByVal strValue As String, ByVal strValueType As String, ByVal strOperator As String, ByVal blnCurrentUser As Boolean) As String
        Dim strTag As String = GetCAMLOperatorTag(strOperator)
        If strTag = "IsNull" Or strTag = "IsNotNull" Then Return "<" & strTag & "><FieldRef Name='" & strFieldName & "' /></" & strTag & ">"
        If blnCurrentUser Then Return "<" & strTag & "><FieldRef Name='" & strFieldName & "' /><Value Type='Integer'><UserID /></Value></" & strTag & ">"
        Return "<" & strTag & "><FieldRef Name='" & strFieldName & "' /><Value Type='" & strValueType & "'>" & System.Security.SecurityElement.Escape(strValue & "") & "</Value></" & strTag & ">"
    End Function

    ''' <summary>One CAML comparison of a date column; blnIncludeTime compares the time too.</summary>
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

    ''' <summary>ViewFields element of the given columns; "" when none are given (all columns).</summary>
    Public Function GetFieldsXML(ByVal lstFields As List(Of String)) As String
        If lstFields Is Nothing OrElse lstFields.Count = 0 Then Return ""
        Dim strXML As String = "<ViewFields>"
        For Each strField As String In lstFields
            If Trim(strField & "") <> "" Then strXML = strXML & "<FieldRef Name='" & strField & "' />"
        Next
        Return strXML & "</ViewFields>"
    End Function

    ''' <summary>The site part of a list address; strListName gets the list's name from "/Lists/name/…".</summary>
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

    ''' <summary>An attachment name the list accepts (no ~#%&amp;*{}\:&lt;&gt;?/+| or control characters).</summary>
    Public Function getSharePointFriendlyFileName(ByVal strName As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In strName & ""
            If "~#%&*{}\:<>?/+|""".IndexOf(c) >= 0 OrElse Char.IsControl(c) Then sb.Append("_"c) Else sb.Append(c)
        Next
        Dim strReturn As String = sb.ToString.Trim(" "c, "."c)
        If strReturn.Length > 100 Then strReturn = strReturn.Substring(0, 100).Trim(" "c, "."c)
        Return strReturn
    End Function

    ''' <summary>A text with the characters that XML 1.0 cannot carry taken out.</summary>
    Public Function StripIllegalXMLChars(ByVal objValue As Object) As Object
        If Not TypeOf objValue Is String Then Return objValue
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In CStr(objValue)
            If System.Xml.XmlConvert.IsXmlChar(c) Then sb.Append(c)
        Next
        Return sb.ToString
    End Function

    Public Function ToSecureString(ByVal strText As String) As System.Security.SecureString
        Dim objSecure As New System.Security.SecureString
        For Each c As Char In strText & ""
            objSecure.AppendChar(c)
        Next
        Return objSecure
    End Function

    ''' <summary>A site of SharePoint Online (sharepoint.com), or one set to Office 365 sign-in.</summary>
    Public Function IsOffice365Site(ByVal strSiteURL As String) As Boolean
        Return InStr(LCase(strSiteURL & ""), "sharepoint.com") > 0 OrElse AuthenticationMode = SPAuthenticationMode.Office365
    End Function

    ''' <summary>The user's temp folder, created when missing.</summary>
    Public Function GetWindowsTempFolder() As String
        Dim strPath As String = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\PTS\"
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then My.Computer.FileSystem.CreateDirectory(strPath)
        Return strPath
    End Function

    ''' <summary>
    ''' Points objSharePoint at the appointment list (blnAppointmentMode) or the task list named in
    ''' the settings, with the credentials saved for its site, and returns it.
    ''' </summary>
    Public Function ConnectToSharePointListCommonCode() As cSharePointConnection
10:     On Error GoTo ErrorHandler
20:     objSharePoint = New cSharePointConnection
30:     If blnAppointmentMode Then
40:         objSharePoint.ServerPath = objMySettings.AppointmentListURL
50:         objSharePoint.ListName = objMySettings.AppointmentListName
60:         objSharePoint.ListGUID = objMySettings.AppointmentListGUID
70:     Else
80:         objSharePoint.ServerPath = objMySettings.TaskListURL
90:         objSharePoint.ListName = objMySettings.TaskListName
100:        objSharePoint.ListGUID = objMySettings.TaskListGUID
110:    End If
120:    ReadCredential(objSharePoint.ServerPath)
130:    Return objSharePoint
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl(), "mSharePoint.ConnectToSharePointListCommonCode", "")
        Return objSharePoint
    End Function

    ''' <summary>
    ''' Adds (AddItem / Publish), updates or deletes one item of the appointment list
    ''' (blnAppointmentMode) or the task list named in the settings; returns the item's ID, 0 when it failed.
    ''' </summary>
    Public Function PerformSharePointOperation(ByVal iOperationMode As SharePointActionMode, ByVal dicFields As Dictionary(Of String, cNameValuePair), ByVal dicAttachments As Dictionary(Of String, cNameValuePair), ByVal intReportID As Integer) As Integer
        Dim objConnection As cSharePointConnection
        Dim blnAuthenticated As Boolean
        Dim intID As Integer = 0

10:     On Error GoTo ErrorHandler

20:     objConnection = ConnectToSharePointListCommonCode()

30:     Select Case iOperationMode
            Case SharePointActionMode.AddItem, SharePointActionMode.Publish
                ' an item reported before (it carries its report ID) is updated in place
40:             If intReportID > 0 AndAlso objConnection.UpdateListItem(intReportID, dicFields) Then
50:                 intID = intReportID
60:             Else
70:                 intID = objConnection.AddNewListItem(dicFields, blnAuthenticated)
80:             End If
90:         Case SharePointActionMode.UpdateListItem
100:            If objConnection.UpdateListItem(intReportID, dicFields) Then intID = intReportID
110:        Case SharePointActionMode.DeleteItem
120:            If objConnection.DeleteListItem(intReportID) Then intID = intReportID
130:    End Select

140:    If intID > 0 AndAlso Not dicAttachments Is Nothing AndAlso dicAttachments.Count > 0 Then
150:        objConnection.AddAttachments(intID, dicAttachments)
160:    End If

170:    Return intID

ErrorHandler:
180:    subGlobalErrorHandler(Err, Erl(), "mSharePoint.PerformSharePointOperation", CStr(intReportID))
        Return 0
    End Function

    ''' <summary>Deletes the list items of the given IDs from the list objSharePoint points at; True when all went.</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function DeleteMultipleItemsInList(ByVal objConnection As cSharePointConnection, ByVal colItems As Object) As Boolean
        Dim blnAll As Boolean = True
10:     On Error GoTo ErrorHandler
20:     For Each objID As Object In colItems
30:         If Not objConnection.DeleteListItem(CInt(objID)) Then blnAll = False
40:     Next
50:     Return blnAll
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl(), "mSharePoint.DeleteMultipleItemsInList", "")
        Return False
    End Function

    ''' <summary>
    ''' The time-sheet fields that a list must have mapped before anything is reported: those the
    ''' search, the summary report and the statistics read back from the list.
    ''' </summary>
    Public ReadOnly MandatoryTimeSheetFields As String() = {"Subject", "StartDate", "ProjectValue", "ActivityValue", "BillableHours"}

    ''' <summary>The mandatory fields that the mapping leaves without a list column, comma separated; "" when all are mapped.</summary>
    Public Function UnMappedFields(ByVal objMappings As cMappings) As String
        Dim strMissing As String = ""
10:     On Error GoTo L0
20:     For Each strField As String In MandatoryTimeSheetFields
30:         If objMappings Is Nothing OrElse Trim(objMappings.GetSharePointField(strField)) = "" Then
40:             strMissing = strMissing & IIf(strMissing = "", "", ", ") & strField
50:         End If
60:     Next
70:     Return strMissing
L0:
80:     subGlobalErrorHandler(Err, Erl(), "mSharePoint.UnMappedFields", "")
        Return strMissing
    End Function

    ''' <summary>The display page of a reported time sheet in the appointment or task list.</summary>
    Public Function GetReportURL(ByVal intReportID As Integer) As String
        Dim strSite As String
        Dim strList As String
10:     On Error GoTo L0
20:     If blnAppointmentMode Then
30:         strSite = objMySettings.AppointmentListURL
40:         strList = objMySettings.AppointmentListName
50:     Else
60:         strSite = objMySettings.TaskListURL
70:         strList = objMySettings.TaskListName
80:     End If
90:     Return fncClearEndSlash(strSite) & "/Lists/" & Uri.EscapeDataString(strList & "") & "/DispForm.aspx?ID=" & intReportID
L0:
100:    subGlobalErrorHandler(Err, Erl(), "mSharePoint.GetReportURL", CStr(intReportID))
        Return ""
    End Function

    ''' <summary>The running Outlook's major version (read once, then kept in intOutlookVersion).</summary>
    Public Function OutlookVersion() As Integer
10:     On Error GoTo ErrorHandler
20:     If intOutlookVersion = 0 AndAlso Not oua Is Nothing Then OutlookVersion2(oua)
30:     Return intOutlookVersion
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl(), "mSharePoint.OutlookVersion", "")
        Return intOutlookVersion
    End Function

End Module
