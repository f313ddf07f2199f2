Imports Microsoft.SharePoint.Client

''' <summary>
''' A ticket's due-date entry in the team's SharePoint calendar list (the due-date calendar of
''' the team settings): title, description, start, end and location.
''' </summary>
Public Class cDueDateAppointment
    Public Subject As String = ""
    Public Body As String = ""
    Public StartTime As String = ""
    Public EndTime As String = ""
    Public Location As String = ""

    ''' <summary>ID of the calendar entry whose title names the ticket ("… PREFIX-12 : …"); 0 when none.</summary>
    Public Function getDueDateSharePointAppointmentID(ByVal strPrefixTicketID As String) As Integer
        On Error GoTo L0
        Dim objConnection As New cSharePointConnection
        Dim blnAuthenticated As Boolean
10:     AssignSharePointPathAndName(objConnection, OperationMode.DueDateMode)
20:     If Trim(objConnection.ServerPath & "") = "" Then Return 0
30:     Dim colItems As IEnumerable(Of ListItem) = objConnection.GetListItems(New List(Of String) From {"ID", "Title"}, "<Query><Where><Contains><FieldRef Name='Title' /><Value Type='Text'>" & System.Security.SecurityElement.Escape(strPrefixTicketID & " : ") & "</Value></Contains></Where></Query>", blnAuthenticated)
40:     If colItems Is Nothing OrElse colItems.Count = 0 Then Return 0
50:     Return colItems(0).Id
L0:
60:     subGlobalErrorHandler(Err, Erl, "DueDateAppointment.getDueDateSharePointAppointmentID", strPrefixTicketID)
        Return 0
    End Function

    ''' <summary>Adds (NewLisItem) or updates (UpdateListItem) the entry; returns its ID, 0 on failure.</summary>
    Public Function ToDueDateSharePointCalendar(ByVal intAction As SharePointActionMode, ByVal intItemID As Integer) As Integer
        On Error GoTo L0
        Dim dicFields As New Dictionary(Of String, cNameValuePair)
10:     dicFields.Add("Title", New cNameValuePair With {.FieldName = "Title", .FieldValue = Get250CharactersLimitValue(Subject)})
20:     dicFields.Add("Description", New cNameValuePair With {.FieldName = "Description", .FieldValue = Body})
30:     dicFields.Add("EventDate", New cNameValuePair With {.FieldName = "EventDate", .FieldValue = StartTime})
40:     dicFields.Add("EndDate", New cNameValuePair With {.FieldName = "EndDate", .FieldValue = EndTime})
50:     dicFields.Add("Location", New cNameValuePair With {.FieldName = "Location", .FieldValue = Location})
60:     Return PerformSharePointOperation(OperationMode.DueDateMode, intAction, dicFields, Nothing, intItemID, Nothing, False)
L0:
70:     subGlobalErrorHandler(Err, Erl, "DueDateAppointment.ToDueDateSharePointCalendar", Subject)
        Return 0
    End Function
End Class
