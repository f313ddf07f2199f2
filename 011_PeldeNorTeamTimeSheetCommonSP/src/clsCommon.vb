' Projects are turned to and from delimited text, with a catalogue of Outlook item fields kept for
' selection lists. cProject writes a semicolon-separated record with ToText and reads it back with
' FromString. Text values go through EncodeValue/DecodeValue so that ";" and "," inside them do
' not break splitting. ToStringTasks and ToTextClient build comma-separated entries that are
' joined for dropdowns. cOutlookFields gathers field descriptors keyed by caption, then exports
' them as an array or into a ListBox. Its loaders read custom fields and lists from
' objGlobalSettings, so those must be filled before the loaders are called.
Option Explicit

Imports System.Windows.Forms

''' <summary>
''' One project record; ToText and FromString must keep the same field order for a record to survive
''' a round trip.
''' </summary>
Public Class cProject
    Public Project As String
    Public ProjectCode As String
    Public Rate As Double 'staff rate - User Rate / Manager Rate

    Public Manager As String
    Public ColorCode As Integer
    Public StartDate As Date
    Public FinishDate As Date
    Public Description As String
    ''' <summary>
    ''' Expects fields in the order
    ''' Project;Rate;Manager;ColorCode;StartDate;FinishDate;Description;ProjectCode, which is the
    ''' order ToText writes. A record with fewer than four fields raises an index error that goes to
    ''' the handler, and the properties read before that keep their new values.
    ''' </summary>
    Public Sub FromString(strRecord As String)
20:
        On Error GoTo ErrorHandler
30:
        'We have to UnEncode all values as to not conflict with delimiter characters ; and ,
        Dim strValue As Object : strValue = Split(strRecord, ";")

40:
        Project = DecodeValue(fNZ(strValue(0), VariantType.String, False))
50:
        Rate = fNZ(strValue(1), VariantType.Double, False)
60:
        Manager = DecodeValue(fNZ(strValue(2), VariantType.String, False))
70:
        ColorCode = fNZ(strValue(3), VariantType.Integer, False)
80:
        ' Error handling stays at Resume Next to the end of the routine. A date that fails to
        ' parse, or a missing Description or ProjectCode field, leaves that property at its
        ' previous value instead of reaching the handler.
        On Error Resume Next
90:
        StartDate = GetDateFromString(DecodeValue(strValue(4)))
100:
        FinishDate = GetDateFromString(DecodeValue(strValue(5)))
110:
        ' Err.Clear only resets the error object; it does not restore the GoTo handler set at the
        ' top.
        Err.Clear()
120:
        Description = DecodeValue(fNZ(strValue(6), VariantType.String, False))
130:
        ProjectCode = DecodeValue(fNZ(strValue(7), VariantType.String, False))
140:
        Exit Sub
ErrorHandler:
150:
        subGlobalErrorHandler(Err, Erl, "cProject.FromString", "")
    End Sub
    ''' <summary>
    ''' Produces the eight-field record FromString reads. Rate and ColorCode are appended without
    ''' encoding, so Rate's text follows the current culture's number format.
    ''' </summary>
    Public Function ToText() As String
20:
        On Error GoTo ErrorHandler
        Dim strResult As String
30:
        strResult = EncodeValue(Project) & ";"
40:
        strResult = strResult & Rate & ";"
50:
        strResult = strResult & EncodeValue(Manager) & ";"
60:
        strResult = strResult & ColorCode & ";"
70:
        strResult = strResult & EncodeValue(SafeDateStringValue(StartDate)) & ";"
80:
        strResult = strResult & EncodeValue(SafeDateStringValue(FinishDate)) & ";"
90:
        strResult = strResult & EncodeValue(Description) & ";"
100:
        strResult = strResult & EncodeValue(ProjectCode)
110:
        ToText = strResult
120:
        Exit Function
ErrorHandler:
130:
        subGlobalErrorHandler(Err, Erl, "cProject.ToText", "")
    End Function
    ''' <summary>
    ''' Five comma-separated fields: name, colour, start, finish, rate. This is the same layout as
    ''' cProjectClient.ToText, so both can feed the same client parser.
    ''' </summary>
    Public Function ToTextClient() As String
20:
        On Error GoTo ErrorHandler
        Dim strResult As String
30:
        strResult = EncodeValue(Project) & "," & ColorCode & "," & EncodeValue(SafeDateStringValue(StartDate)) & "," & EncodeValue(SafeDateStringValue(FinishDate)) & "," & Rate
        ToTextClient = strResult
40:
        Exit Function
ErrorHandler:
50:
        subGlobalErrorHandler(Err, Erl, "cProject.ToTextClient", "")
    End Function

    ''' <summary>
    ''' Each matching task becomes "name,due date,rate", and entries are joined with strSeparator. A
    ''' task with a blank Project counts as shared and is listed under every project. The result is
    ''' empty when no task matches.
    ''' </summary>
    Public Function ToStringTasks(Optional strSeparator As String = ";") As String
        'Purpose: Should Build a String of Tasks of This Project to Build a Dropdown Purpose
30:
        Dim strResult As String : strResult = ""
        Dim objTask As cTask
        Dim strTemp As String
40:
        On Error GoTo ErrorHandler

50:
        For Each objTask In objGlobalSettings.Tasks.dicList.Values
60:
            If objTask.Project = Project Or Trim(objTask.Project) = "" Then
70:
                strTemp = EncodeValue(objTask.TaskName) & "," & EncodeValue(SafeDateStringValue(objTask.DueDate)) & "," & objTask.Rate
80:
                If strResult = "" Then
90:
                    strResult = strTemp
                Else
110:
                    ' New entries are put in front, so the output is in reverse enumeration order:
                    ' tasks T1, T2, T3 give "T3…;T2…;T1…".
                    strResult = strTemp & strSeparator & strResult
                End If
            End If
        Next
150:
        ToStringTasks = Trim(strResult)
160:
        Exit Function
ErrorHandler:
170:
        subGlobalErrorHandler(Err, Erl, "cProject.ToStringTasks", "")
    End Function
End Class
''' <summary>
''' Describes one Outlook item field: its internal name, the caption shown to users and a data type
''' label.
''' </summary>
Public Class cOutlookField
    Public FieldName As String
    Public FieldCaption As String
    Public DataType As String
End Class
Public Class cOutlookFields
    ''' <summary>
    ''' Keyed by FieldCaption, not FieldName, so two fields with the same caption cannot both be
    ''' stored.
    ''' </summary>
    Public dicList As Dictionary(Of String, cOutlookField)

    Public Sub New()
        MyBase.New()
        dicList = New Dictionary(Of String, cOutlookField)
    End Sub

    ''' <summary>
    ''' Returns a rows × 3 array with columns caption, data type and field name, one row per
    ''' dictionary entry in enumeration order.
    ''' </summary>
    Public Function ToArray() As Object
50:
        On Error GoTo ErrorHandler
        Dim input As Integer
        Dim arrResult As Object
60:
        ReDim arrResult(dicList.Count - 1, 2)
        Dim objField As cOutlookField
70:
        For Each objField In dicList.Values
80:
            ' Nothing entries are skipped, which leaves the last rows empty. With three entries
            ' and one of them Nothing, rows 0 and 1 are filled and row 2 stays blank.
            If Not objField Is Nothing Then
90:
                'Category
                arrResult(input, 0) = objField.FieldCaption
100:
                'Data Type
                arrResult(input, 1) = objField.DataType
110:
                'Field Name
                arrResult(input, 2) = objField.FieldName
120:
                input = input + 1
            End If
        Next
150:
        ToArray = arrResult
160:
        Exit Function
ErrorHandler:
170:
        subGlobalErrorHandler(Err, Erl, "cSPFields.ToArray", "")
    End Function
    ''' <summary>
    ''' The first caption added wins; a later call with the same caption is ignored without any
    ''' error. If both loaders run on one instance, shared captions such as "Subject" keep the entry
    ''' from the first loader.
    ''' </summary>
    Public Sub AddToList(strName As String, strCaption As String, strDataType As String)
20:
        On Error GoTo ErrorHandler
30:
        Dim objOutlook As New cOutlookField
40:
        With objOutlook
50:
            .FieldName = strName
60:
            .FieldCaption = strCaption
70:
            .DataType = strDataType
80:
        End With
        If Not dicList.ContainsKey(objOutlook.FieldCaption) Then
90:
            dicList.Add(objOutlook.FieldCaption, objOutlook)
        End If
110:
        ' This only drops the local reference; the dictionary still holds the object.
        objOutlook = Nothing
120:
        Exit Sub
ErrorHandler:
130:
        subGlobalErrorHandler(Err, Erl, "OutlookFields.AddToList", "")
    End Sub

    ''' <summary>
    ''' Adds the standard task fields, then the timesheet fields, then the user-defined custom
    ''' fields and lists. The timesheet and custom sections repeat those in LoadAppointmentFields,
    ''' so a change to one should be made to both.
    ''' </summary>
    Public Sub LoadTaskFields()
10:
        On Error GoTo ErrorHandler
20:
        AddToList("ActualWork", "Actual Work", "Numeric")
30:
        AddToList("BillingInformation", "Billing Information", "Text")
40:
        AddToList("Categories", "Categories", "Text")
50:
        AddToList("Companies", "Companies", "Text")
60:
        AddToList("Complete", "Complete", "Yes/No")
70:
        AddToList("ContactNames", "Contact Names", "Text")
90:
        AddToList("DateCompleted", "Date Completed", "Date/Time")
100:
        AddToList("DelegationState", "Delegation State", "Text")
110:
        AddToList("Delegator", "Delegator", "Text")
120:
        AddToList("StartDate", "Start Date", "Date/Time")
130:
        AddToList("DueDate", "Due Date", "Date/Time")
150:
        AddToList("Importance", "Importance", "Text")
160:
        AddToList("IsRecurring", "Is Recurring", "Yes/No")
210:
        AddToList("Owner", "Owner", "Text")
220:
        AddToList("Ownership", "Ownership", "Text")
230:
        AddToList("PercentComplete", "Percent Complete", "Numeric")
240:
        AddToList("Role", "Role", "Text")
260:
        AddToList("Sensitivity", "Sensitivity", "Text")
270:
        AddToList("Status", "Status", "Text")
300:
        AddToList("Subject", "Subject", "Text")
310:
        AddToList("TeamTask", "Team Task", "Yes/No")
320:
        AddToList("TotalWork", "Total Work", "Numeric")
330:
        AddToList("Body", "Body", "Note")

400:
        AddToList("ProjectValue", "Project", "Text")
410:
        AddToList("ActivityValue", "Activity", "Text")
420:
        AddToList("BillableHours", "Billable Hours", "Numeric")
430:
        AddToList("TotalCost", "Total Cost", "Currency")
440:
        AddToList("Approved", "Approved", "Yes/No")
        ' The caption differs from the name here. Code that maps a selected caption back must read
        ' FieldName from the dictionary entry and not assume the two match.
        AddToList("ApprovedBy", "Audited By", "Text")
450:
        AddToList("ProjectManager", "Project Manager", "Text")
460:
        AddToList("ActivityCoordinator", "Activity Coordinator", "Text")
470:
        AddToList("Rate", "Rate", "Currency")


490:
        ' Custom fields get the prefix "CF_" on both name and caption and keep their own type. A
        ' custom field named "Region" becomes "CF_Region".
        If objGlobalSettings.objCustomFields.dicList.Count > 0 Then
            Dim fField As cCustomField
500:
            For Each fField In objGlobalSettings.objCustomFields.dicList.Values
510:
                AddToList("CF_" & fField.Name, "CF_" & fField.Name, fField.Type)
            Next
        End If


550:
        ' Custom lists get the prefix "CL_" and are always typed as Text, whatever their contents.
        If objGlobalSettings.objCustomLists.DicList.Count > 0 Then
            Dim fField As cCustomList
560:
            For Each fField In objGlobalSettings.objCustomLists.DicList.Values
570:
                AddToList("CL_" & fField.Name, "CL_" & fField.Name, "Text")
            Next
        End If
600:
        Exit Sub
ErrorHandler:
610:
        subGlobalErrorHandler(Err, Erl, "OutlookFields.LoadTaskFields", "")
    End Sub
    ''' <summary>
    ''' Builds the appointment field set with the same duplicate-caption rule as AddToList;
    ''' appointments use "EndDate" where tasks use "DueDate".
    ''' </summary>
    Public Sub LoadAppointmentFields()
10:
        On Error GoTo ErrorHandler
20:
        AddToList("AllDayEvent", "All Day Event", "Yes/No")
30:
        AddToList("BillingInformation", "Billing Information", "Text")
40:
        AddToList("BusyStatus", "Busy Status", "Text")
50:
        AddToList("Categories", "Categories", "Text")
60:
        AddToList("Companies", "Companies", "Text")
80:
        AddToList("Duration", "Duration", "Numeric")
90:
        AddToList("StartDate", "Start Date", "Date/Time")
100:
        AddToList("EndDate", "End Date", "Date/Time")
120:
        AddToList("Importance", "Importance", "Text")
130:
        AddToList("IsRecurring", "Is Recurring", "Yes/No")
150:
        AddToList("Location", "Location", "Text")
160:
        AddToList("MeetingStatus", "Meeting Status", "Text")
190:
        AddToList("OptionalAttendees", "Optional Attendees", "Text")
200:
        AddToList("Organizer", "Organizer", "Text")
210:
        AddToList("RecurrenceState", "Recurrence State", "Text")
230:
        AddToList("RequiredAttendees", "Required Attendees", "Text")
270:
        AddToList("Sensitivity", "Sensitivity", "Text")
280:
        AddToList("NetMeetingOrganizerAlias", "Net Meeting Organizer Alias", "Text")
290:
        AddToList("Body", "Body", "Note")
310:
        AddToList("Subject", "Subject", "Text")

370:
        AddToList("ProjectValue", "Project", "Text")
380:
        AddToList("ActivityValue", "Activity", "Text")
390:
        AddToList("BillableHours", "Billable Hours", "Numeric")
400:
        AddToList("TotalCost", "Total Cost", "Currency")
410:
        AddToList("Approved", "Approved", "Yes/No")
        AddToList("ApprovedBy", "Audited By", "Text")
420:
        AddToList("ProjectManager", "Project Manager", "Text")
430:
        AddToList("ActivityCoordinator", "Activity Coordinator", "Text")
440:
        AddToList("Rate", "Rate", "Currency")

460:
        If objGlobalSettings.objCustomFields.dicList.Count > 0 Then
            Dim fField As cCustomField
470:
            For Each fField In objGlobalSettings.objCustomFields.dicList.Values
480:
                AddToList("CF_" & fField.Name, "CF_" & fField.Name, fField.Type)
            Next
        End If

520:
        If objGlobalSettings.objCustomLists.DicList.Count > 0 Then
            Dim fField As cCustomList
530:
            For Each fField In objGlobalSettings.objCustomLists.DicList.Values
540:
                AddToList("CL_" & fField.Name, "CL_" & fField.Name, "Text")
            Next
        End If

570:
        Exit Sub
ErrorHandler:
580:
        subGlobalErrorHandler(Err, Erl, "OutlookFields.LoadAppointmentFields", "")
    End Sub
    ''' <summary>
    ''' Appends captions in dictionary order without clearing the ListBox, so calling it twice lists
    ''' every field twice. A chosen caption can be looked up directly in dicList because captions
    ''' are the keys.
    ''' </summary>
    Public Sub ToListBox(ByRef lstFields As ListBox)
10:
        On Error GoTo ErrorHandler
        Dim objOutlookField As cOutlookField
20:
        For Each objOutlookField In dicList.Values
30:
            lstFields.Items.Add(objOutlookField.FieldCaption)
        Next
50:
        Exit Sub
ErrorHandler:
60:
        subGlobalErrorHandler(Err, Erl, "cOutlookFields.ToListBox", "")
    End Sub
End Class

''' <summary>
''' Holds only the values the client string needs, under the names ListName and intColorCode.
''' </summary>
Public Class cProjectClient
    Public ListName As String
    Public intColorCode As Integer
    Public StartDate As Date
    Public FinishDate As Date
    Public Rate As Double 'staff rate - User Rate / Manager Rate
    ''' <summary>
    ''' Unlike the cProject methods, this has no error handler, so any error goes to the caller.
    ''' </summary>
    Public Function ToText() As String
        Dim strResult As String
        strResult = EncodeValue(ListName) & "," & intColorCode & "," & EncodeValue(SafeDateStringValue(StartDate)) & "," & EncodeValue(SafeDateStringValue(FinishDate)) & "," & Rate
        ToText = strResult

    End Function
End Class
