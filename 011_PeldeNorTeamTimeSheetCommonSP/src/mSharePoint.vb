Imports Microsoft.SharePoint.Client

''' <summary>
''' The time-sheet lists on the SharePoint site: field names from the Outlook-to-list mappings,
''' CAML pieces and the writing of one list item of the appointment or task list.
''' </summary>
Public Module mSharePoint

    ''' <summary>How a multi-line text column keeps its text.</summary>
    Public Enum SPNoteFieldType
        PlainText = 0
        MultiLines = 1
    End Enum

    ''' <summary>Which columns the mapping window creates in the list: the mandatory ones, those chosen, or all.</summary>
    Public Enum AutoCreateFieldsMode
        MandatoryFields = 0
        UserSelectedFields = 1
        AllField = 2
    End Enum

    ''' <summary>
    ''' The list column mapped to an Outlook field in the appointment or the task mapping; the
    ''' list's own columns (ID, Created, Author…) keep their names.
    ''' </summary>
    Public Function GetSharePointFieldName(ByVal strOutlookField As String, ByVal blnAppointment As Boolean) As String
        Dim strField As String = ""
10:     On Error GoTo ErrorHandler
20:     If Not objGlobalSettings Is Nothing Then
30:         If blnAppointment Then
40:             strField = objGlobalSettings.MappingAppointments.GetSharePointField(strOutlookField)
50:         Else
60:             strField = objGlobalSettings.MappingTasks.GetSharePointField(strOutlookField)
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

    ''' <summary>A custom list mapped as an Outlook field (CL_name).</summary>
    Public Function IsCustomFieldList(ByVal strOutlookField As String) As Boolean
        Return (strOutlookField & "").StartsWith("CL_", StringComparison.Ordinal)
    End Function

    ''' <summary>A custom field mapped as an Outlook field (CF_name).</summary>
    Public Function IsCustomFieldOthers(ByVal strOutlookField As String) As Boolean
        Return (strOutlookField & "").StartsWith("CF_", StringComparison.Ordinal)
    End Function

    ''' <summary>A list column name for an Outlook field: its name without a custom-field tag, spaces and dots.</summary>
    Public Function GetCandidateSharePointFieldNameFromOutlookFieldName(ByVal strOutlookField As String) As String
        Return Replace(Replace(StripCustomFieldsTag(strOutlookField), " ", ""), ".", "")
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

    ''' <summary>The text of a lookup or user value (its LookupValue); other values as text.</summary>
    Public Function FieldValueLookupToString(ByVal objValue As Object) As String
10:     On Error GoTo ErrorHandler
20:     If objValue Is Nothing Then Return ""
30:     If TypeOf objValue Is FieldLookupValue Then Return CType(objValue, FieldLookupValue).LookupValue & ""
40:     Return CStr(objValue)
ErrorHandler:
50:     Return ""
    End Function

    ''' <summary>The list column type for an Outlook field's data type.</summary>
    Public Function GetEquivalentSharePointDataType(ByVal strDataType As String) As FieldType
        Select Case LCase(Trim(strDataType & ""))
            Case "user", "person or group" : Return FieldType.User
            Case "number", "integer", "double", "long", "single" : Return FieldType.Number
            Case "datetime", "date/time", "date" : Return FieldType.DateTime
            Case "boolean", "yes/no" : Return FieldType.Boolean
            Case "currency" : Return FieldType.Currency
            Case "note", "multiple lines of text" : Return FieldType.Note
            Case "choice" : Return FieldType.Choice
            Case Else : Return FieldType.Text
        End Select
    End Function

    ''' <summary>
    ''' The time-sheet fields that a list must have mapped before anything is published: those the
    ''' search, the approval and the statistics read back from the list.
    ''' </summary>
    Public ReadOnly MandatoryTimeSheetFields As String() = {"Subject", "StartDate", "ProjectValue", "ActivityValue", "BillableHours", "Approved"}

    Public Function IsMandatoryField(ByVal strTimeSheetField As String) As Boolean
        Return Array.IndexOf(MandatoryTimeSheetFields, strTimeSheetField) >= 0
    End Function

    ''' <summary>
    ''' Points objSharePoint at the appointment list (blnAppointmentMode) or the task list named in
    ''' the settings, and returns it.
    ''' </summary>
    Public Function ConnectToSharePointListCommonCode() As cSharePointConnection
10:     On Error GoTo ErrorHandler
20:     objSharePoint = New cSharePointConnection
30:     If blnAppointmentMode Then
40:         objSharePoint.ServerPath = objGlobalSettings.AppointmentListURL
50:         objSharePoint.ListName = objGlobalSettings.AppointmentListName
60:         objSharePoint.ListGUID = objGlobalSettings.AppointmentListGUID
70:     Else
80:         objSharePoint.ServerPath = objGlobalSettings.TaskListURL
90:         objSharePoint.ListName = objGlobalSettings.TaskListName
100:        objSharePoint.ListGUID = objGlobalSettings.TaskListGUID
110:    End If
120:    Return objSharePoint
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl(), "mSharePoint.ConnectToSharePointListCommonCode", "")
        Return objSharePoint
    End Function

    ''' <summary>
    ''' Adds, updates or withdraws (deletes) one item of the appointment list (blnAppointmentMode)
    ''' or the task list named in the settings; returns the item's ID, 0 when it failed.
    ''' </summary>
    Public Function PerformSharePointOperation(ByVal iOperationMode As SharePointActionMode, ByVal dicFields As Dictionary(Of String, cNameValuePair), ByVal dicAttachments As Dictionary(Of String, cNameValuePair), ByVal intReportID As Integer) As Integer
        Dim objConnection As cSharePointConnection
        Dim blnAuthenticated As Boolean
        Dim intID As Integer = 0

10:     On Error GoTo ErrorHandler

20:     objConnection = ConnectToSharePointListCommonCode()

110:    Select Case iOperationMode
            Case SharePointActionMode.Add
120:            intID = objConnection.AddNewListItem(dicFields, blnAuthenticated)
130:        Case SharePointActionMode.Update, SharePointActionMode.UpdateListItem
140:            If objConnection.UpdateListItem(intReportID, dicFields) Then intID = intReportID
150:        Case SharePointActionMode.Withdraw
160:            If objConnection.DeleteListItem(intReportID) Then intID = intReportID
170:    End Select

180:    If intID > 0 AndAlso Not dicAttachments Is Nothing AndAlso dicAttachments.Count > 0 Then
190:        objConnection.AddAttachments(intID, dicAttachments)
200:    End If

210:    Return intID

ErrorHandler:
220:    subGlobalErrorHandler(Err, Erl(), "mSharePoint.PerformSharePointOperation", CStr(intReportID))
        Return 0
    End Function

    ''' <summary>The running Outlook's major version (read once, then kept in intOutlookVersion).</summary>
    Public Function OutlookVersion() As Integer
10:     On Error GoTo ErrorHandler
20:     If intOutlookVersion = 0 AndAlso Not oua Is Nothing Then OutlookVersion2(oua)
30:     Return intOutlookVersion
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl(), "mOutlookCode.OutlookVersion", "")
        Return intOutlookVersion
    End Function

End Module
