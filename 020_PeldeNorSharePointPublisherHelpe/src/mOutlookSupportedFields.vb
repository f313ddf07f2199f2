''' <summary>
''' The Outlook fields the publisher can map to list columns, with the kind of list column each
''' fits.
''' </summary>
Public Module mOutlookSupportedFields

    Public dicSupportedFields As New Dictionary(Of String, Microsoft.SharePoint.Client.FieldType)(StringComparer.OrdinalIgnoreCase)

    Public Sub LoadSupportFields()
10:     On Error GoTo L0
20:     dicSupportedFields.Clear()
30:     For Each strField As String In New String() {"Subject", "SenderName", "SenderEmailAddress", "To", "CC", "BCC", "Categories", "Location", "Organizer", "FullName", "CompanyName", "Email1Address", "BusinessTelephoneNumber", "MessageClass", "ConversationTopic", "EntryID"}
40:         dicSupportedFields(strField) = Microsoft.SharePoint.Client.FieldType.Text
50:     Next
60:     For Each strField As String In New String() {"Body", "HTMLBody"}
70:         dicSupportedFields(strField) = Microsoft.SharePoint.Client.FieldType.Note
80:     Next
90:     For Each strField As String In New String() {"ReceivedTime", "SentOn", "CreationTime", "LastModificationTime", "Start", "End", "DueDate", "StartDate"}
100:        dicSupportedFields(strField) = Microsoft.SharePoint.Client.FieldType.DateTime
110:    Next
120:    For Each strField As String In New String() {"Importance", "Size", "PercentComplete", "Duration"}
130:        dicSupportedFields(strField) = Microsoft.SharePoint.Client.FieldType.Number
140:    Next
150:    For Each strField As String In New String() {"UnRead", "Complete", "AllDayEvent"}
160:        dicSupportedFields(strField) = Microsoft.SharePoint.Client.FieldType.Boolean
170:    Next
        Exit Sub
L0:
180:    Call subGlobalErrorHandler(Err, Erl(), "OutlookSupportedFields.LoadSupportFields")
    End Sub

End Module
