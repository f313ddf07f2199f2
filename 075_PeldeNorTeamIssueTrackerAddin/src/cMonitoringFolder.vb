Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamIssueTrackerHelper

''' <summary>
''' Watches a monitored folder. Each new message without a TicketID is published as a new issue
''' under strKey.
''' </summary>
Public Class cMonitoringFolder

    Public WithEvents ouiMailItems As Outlook.Items
    Public strKey As String
    Public objMonitoredFolderData As cMonitoredFolderData


    Private Sub ouiMailItems_ItemAdd(Item As Object) Handles ouiMailItems.ItemAdd
10:     On Error GoTo AddInModule_Error

        Dim strMonitoringEmailSubject As String
        Dim strJSONList As String
        ' Holds the trimmed TicketID text. An empty string means the message has no ticket yet and
        ' is new.
        Dim lngTicketID As String
        Dim strMessageClass As String

20:     If Item Is Nothing Then Exit Sub

30:     On Error Resume Next
40:     strMonitoringEmailSubject = ""
50:     strMessageClass = ""
60:     strMessageClass = UCase(Item.MessageClass)
70:     Err.Clear()
80:     If strMessageClass = "" Then Exit Sub
90:     If Not IsUnSupportedEmailFormat(Item) Then
            Exit Sub
        End If
100:    If Item.FlagStatus <> 0 Then
            ' Flagged items are never published.
            Exit Sub
        End If

110:    strMonitoringEmailSubject = Trim(Item.BillingInformation)
120:    If strMonitoringEmailSubject = "Processing" Then
130:    ElseIf InStr(strMonitoringEmailSubject, "PROCESSED") > 0 Then
            ' Only "PROCESSED" exits here. "Processing" takes the empty branch above and ends the
            ' handler without publishing again.
            Exit Sub
140:    Else

            '   New email into monitored folder - if
            '   TicketID <> 0 then it is a reply
            '   TicketID = 0 then it is a new email some work todo.
150:        strJSONList = ""

160:        lngTicketID = Trim(mRedemption.GetFieldValueFromItem(Item, "TicketID", VariantType.String, False))

170:        On Error Resume Next
180:        strJSONList = Item.subject
190:        Err.Clear()

200:        On Error GoTo AddInModule_Error
210:        If lngTicketID = "" Then

220:            If HasCurlyBrackets(strJSONList) = False Then
230:                On Error Resume Next
240:                Item.BillingInformation = "Processing"
250:                Call Item.Save()
260:                Err.Clear()
270:                Call PublishItemToSharePoint(Item, strKey, objMonitoredFolderData)

280:            End If

290:        End If

300:    End If

        Exit Sub

AddInModule_Error:
310:    Call subGlobalErrorHandler(Err, Erl, "MonitorFolder.Items.Add", "")
        Exit Sub

    End Sub
End Class
