' Builds caption-keyed lists of Outlook task or appointment fields and defines a project record
' with a semicolon-delimited text form. cOutlookFields fills one dictionary through AddToList,
' from a fixed field set followed by the custom fields and lists in objMySettings. ToArray and
' ToListBox then read that same dictionary. Each routine sends run-time errors, with the numbered
' line from Erl, to subGlobalErrorHandler.
Imports System.Windows.Forms

''' <summary>
''' FieldCaption is the display text and also the dictionary key; DataType is a label such as
''' "Text", "Numeric", "Yes/No", "Date/Time", "Note" or "Currency".
''' </summary>
Public Class cOutlookField

    Public FieldName As String
    Public FieldCaption As String
    Public DataType As String

End Class

Public Class cOutlookFields
    ''' <summary>
    ''' Keyed by caption rather than FieldName, so captions must be unique.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cOutlookField)

    ''' <summary>
    ''' Returns a Count-by-3 array whose row i holds caption, data type and name. An empty
    ''' dictionary gives New Object(-1, 2), which has zero rows. A Nothing entry is skipped and
    ''' leaves a trailing row empty.
    ''' </summary>
    Public Function ToArray() As Object
        Dim intCounter As Integer
        Dim objFields As Object

50:         On Error GoTo ErrorHandler

60:         objFields = New Object(Me.dicList.Count - 1, 2) {}

70:         For Each objField As cOutlookField In Me.dicList.Values

80:             If objField IsNot Nothing Then
90:                 objFields(intCounter, 0) = objField.FieldCaption
100:                objFields(intCounter, 1) = objField.DataType
110:                objFields(intCounter, 2) = objField.FieldName
120:                intCounter = intCounter + 1
            End If

        Next

150:        ToArray = objFields
160:        Exit Function

ErrorHandler:
170:        subGlobalErrorHandler(Err, Erl, "cSPFields.ToArray", "")

    End Function

    ''' <summary>
    ''' Keeps the first entry for a caption and silently drops later ones. A second LoadTaskFields
    ''' call therefore adds nothing, and LoadAppointmentFields after it adds only new captions such
    ''' as "All Day Event".
    ''' </summary>
    Public Sub AddToList(ByVal strName As String,
                     ByVal strCaption As String,
                     ByVal strDataType As String)

20:         On Error GoTo ErrorHandler

        Dim objField As New cOutlookField

40:         With objField
50:             .FieldName = strName
60:             .FieldCaption = strCaption
70:             .DataType = strDataType
        End With

        If Not Me.dicList.ContainsKey(objField.FieldCaption) Then
90:             Me.dicList.Add(objField.FieldCaption, objField)
        End If

110:        objField = Nothing
120:        Exit Sub

ErrorHandler:
130:        subGlobalErrorHandler(Err, Erl, "OutlookFields.AddToList", "")

    End Sub

    ''' <summary>
    ''' After the fixed task fields, adds one entry per custom field and custom list, using the
    ''' prefixed name as both name and caption. For example, a custom field named Cost becomes
    ''' "CF_Cost" with its own Type, while a list named Cost becomes "CL_Cost" typed "Text". These
    ''' prefixes keep the custom entries apart from each other and from every fixed caption.
    ''' </summary>
    Public Sub LoadTaskFields()

        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList

10:         On Error GoTo ErrorHandler

20:         AddToList("ActualWork", "Actual Work", "Numeric")
30:         AddToList("BillingInformation", "Billing Information", "Text")
40:         AddToList("Categories", "Categories", "Text")
50:         AddToList("Companies", "Companies", "Text")
60:         AddToList("Complete", "Complete", "Yes/No")
70:         AddToList("ContactNames", "Contact Names", "Text")
90:         AddToList("DateCompleted", "Date Completed", "Date/Time")
100:        AddToList("DelegationState", "Delegation State", "Text")
110:        AddToList("Delegator", "Delegator", "Text")
120:        AddToList("StartDate", "Start Date", "Date/Time")
130:        AddToList("DueDate", "Due Date", "Date/Time")
150:        AddToList("Importance", "Importance", "Text")
160:        AddToList("IsRecurring", "Is Recurring", "Yes/No")
210:        AddToList("Owner", "Owner", "Text")
220:        AddToList("Ownership", "Ownership", "Text")
230:        AddToList("PercentComplete", "Percent Complete", "Numeric")
240:        AddToList("Role", "Role", "Text")
260:        AddToList("Sensitivity", "Sensitivity", "Text")
270:        AddToList("Status", "Status", "Text")
300:        AddToList("Subject", "Subject", "Text")
310:        AddToList("TeamTask", "Team Task", "Yes/No")
320:        AddToList("TotalWork", "Total Work", "Numeric")
330:        AddToList("Body", "Body", "Note")

400:        AddToList("ProjectValue", "Project", "Text")
410:        AddToList("ActivityValue", "Activity", "Text")
420:        AddToList("BillableHours", "Billable Hours", "Numeric")
430:        AddToList("TotalCost", "Total Cost", "Currency")
450:        AddToList("ProjectManager", "Project Manager", "Text")
470:        AddToList("Rate", "Rate", "Currency")

490:        If objMySettings.objCustomFields.DicList.Count > 0 Then

500:            For Each objCustomField In objMySettings.objCustomFields.DicList.Values()

510:                AddToList("CF_" & objCustomField.Name, "CF_" & objCustomField.Name, objCustomField.Type)

            Next

        End If

550:        If objMySettings.objCustomLists.DicList.Count > 0 Then

560:            For Each objCustomList In objMySettings.objCustomLists.DicList.Values()

570:                AddToList("CL_" & objCustomList.Name, "CL_" & objCustomList.Name, "Text")

            Next

        End If

600:        Exit Sub

ErrorHandler:
610:        subGlobalErrorHandler(Err, Erl, "OutlookFields.LoadTaskFields", "")

    End Sub

    ''' <summary>
    ''' Follows the same steps as LoadTaskFields, using the appointment set.
    ''' </summary>
    Public Sub LoadAppointmentFields()

        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList

10:         On Error GoTo ErrorHandler

20:         AddToList("AllDayEvent", "All Day Event", "Yes/No")
30:         AddToList("BillingInformation", "Billing Information", "Text")
40:         AddToList("BusyStatus", "Busy Status", "Text")
50:         AddToList("Categories", "Categories", "Text")
60:         AddToList("Companies", "Companies", "Text")
80:         AddToList("Duration", "Duration", "Numeric")
90:         AddToList("StartDate", "Start Date", "Date/Time")
100:        AddToList("EndDate", "End Date", "Date/Time")
120:        AddToList("Importance", "Importance", "Text")
130:        AddToList("IsRecurring", "Is Recurring", "Yes/No")
150:        AddToList("Location", "Location", "Text")
160:        AddToList("MeetingStatus", "Meeting Status", "Text")
190:        AddToList("OptionalAttendees", "Optional Attendees", "Text")
200:        AddToList("Organizer", "Organizer", "Text")
210:        AddToList("RecurrenceState", "Recurrence State", "Text")
230:        AddToList("RequiredAttendees", "Required Attendees", "Text")
270:        AddToList("Sensitivity", "Sensitivity", "Text")
280:        AddToList("NetMeetingOrganizerAlias", "Net Meeting Organizer Alias", "Text")
290:        AddToList("Body", "Body", "Note")
310:        AddToList("Subject", "Subject", "Text")

370:        AddToList("ProjectValue", "Project", "Text")
380:        AddToList("ActivityValue", "Activity", "Text")
390:        AddToList("BillableHours", "Billable Hours", "Numeric")
400:        AddToList("TotalCost", "Total Cost", "Currency")
420:        AddToList("ProjectManager", "Project Manager", "Text")
440:        AddToList("Rate", "Rate", "Currency")

460:        If objMySettings.objCustomFields.DicList.Count > 0 Then

470:            For Each objCustomField In objMySettings.objCustomFields.DicList.Values()

480:                AddToList("CF_" & objCustomField.Name, "CF_" & objCustomField.Name, objCustomField.Type)

            Next

        End If

520:        If objMySettings.objCustomLists.DicList.Count > 0 Then

530:            For Each objCustomList In objMySettings.objCustomLists.DicList.Values()

540:                AddToList("CL_" & objCustomList.Name, "CL_" & objCustomList.Name, "Text")

            Next

        End If

570:        Exit Sub

ErrorHandler:
580:        subGlobalErrorHandler(Err, Erl, "OutlookFields.LoadAppointmentFields", "")

    End Sub

    ''' <summary>
    ''' Appends captions without clearing the box first, so each item's text is a key into dicList.
    ''' </summary>
    Public Sub ToListBox(ByRef lstFields As ListBox)

10:         On Error GoTo ErrorHandler

20:         For Each objField As cOutlookField In Me.dicList.Values
30:             lstFields.Items.Add(objField.FieldCaption)
        Next

50:         Exit Sub

ErrorHandler:
60:         subGlobalErrorHandler(Err, Erl, "cOutlookFields.ToListBox", "")
    End Sub

End Class

''' <summary>
''' FromString reads the four fields in the same order that ToText writes them.
''' </summary>
Public Class cProject

    Public Project As String
    Public Rate As Double
    Public Manager As String
    Public ColorCode As Integer

    ''' <summary>
    ''' Needs at least four ';' parts. With fewer, the index past the end raises an error, and any
    ''' fields already assigned keep their new values. Project and Manager pass through DecodeValue,
    ''' which pairs with EncodeValue in ToText.
    ''' </summary>
    Public Sub FromString(ByVal strRecord As String)

        Dim aryTemp As Object

20:         On Error GoTo ErrorHandler

30:         aryTemp = Split(strRecord, ";")

40:         Me.Project = DecodeValue(fNZ(aryTemp(0), vbString, False))
50:         Me.Rate = CDbl(fNZ(aryTemp(1), vbDouble, False))
60:         Me.Manager = DecodeValue(fNZ(aryTemp(2), vbString, False))
70:         Me.ColorCode = CInt(fNZ(aryTemp(3), vbInteger, False))

140:        Exit Sub

ErrorHandler:
150:        subGlobalErrorHandler(Err, Erl, "cProject.FromString", "")

    End Sub

    ''' <summary>
    ''' For example, Rate 12.5 and ColorCode 3 give EncodeValue(Project) &amp; ";12.5;" &amp;
    ''' EncodeValue(Manager) &amp; ";3". Both this concatenation and the CDbl call in FromString use
    ''' the current culture's decimal separator.
    ''' </summary>
    Public Function ToText() As String

        Dim strText As String

20:         On Error GoTo ErrorHandler

30:         strText = EncodeValue(Me.Project) & ";"
40:         strText &= Me.Rate & ";"
50:         strText &= EncodeValue(Me.Manager) & ";"
60:         strText &= Me.ColorCode

110:        Return strText

' On error the function ends without a Return, so the caller gets Nothing.
ErrorHandler:
130:        subGlobalErrorHandler(Err, Erl, "cProject.ToText", "")

    End Function

End Class
