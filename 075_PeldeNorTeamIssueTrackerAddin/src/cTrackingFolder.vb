Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamIssueTrackerHelper

''' <summary>
''' Watches a tracked or sent folder. A new message is added to an issue's email thread when its
''' subject yields both a list key and an issue ID.
''' </summary>
Public Class cTrackingFolder

    Public WithEvents ouiMailItems As Outlook.Items
    Public objFolder As Outlook.MAPIFolder
    ''' <summary>
    ''' True selects the SharePointEmailSent threading types. False means messages that already
    ''' carry BillingInformation are not threaded.
    ''' </summary>
    Public blnSentItemFolder As Boolean


    Private Sub ouiMailItems_ItemAdd(Item As Object) Handles ouiMailItems.ItemAdd
10:     On Error GoTo AddInModule_Error
20:
        Dim lngIssueTicket As Integer
        Dim strSubject As String
        Dim strJSONList As String
        Dim strListKey As String
        Dim enumThreadingType As EmailThreadEntries
        Dim strMessageClass As String


30:     lngIssueTicket = 0
40:
50:     '   Get issue ID from Subject -
60:     '   Get the reply - To, From or CC
70:
80:     On Error Resume Next
90:     strMessageClass = UCase(Item.MessageClass)
100:    Err.Clear()

110:    If strMessageClass = "" Then
            ' Without a readable message class the item cannot be checked, so it is ignored.
            Exit Sub
        End If
        ' Flagged items are never threaded.
        If Item.FlagStatus <> 0 Then
            Exit Sub
        End If

120:    On Error GoTo AddInModule_Error
130:    If IsSupportedMailMessageClass(strMessageClass) Or
           strMessageClass = "IPM.POST" Then

140:        lngIssueTicket = fncNZ(mRedemption.GetFieldValueFromItem(Item, "TicketID", VariantType.String, False), VariantType.Integer)

150:        On Error Resume Next
160:        strJSONList = Trim(Item.BillingInformation)
170:        Err.Clear()
            ' "Processing" is written below before the SharePoint update, so a message already
            ' marked this way is not sent twice.
            If strJSONList = "Processing" Then
                Exit Sub
            End If
180:        If lngIssueTicket = 0 And InStr(strJSONList, "PROCESSED") = 0 Then

190:            strSubject = Item.Subject
200:            If Not HasCurlyBrackets(strSubject) Then

210:                strListKey = Trim(mMain.GetConfiguredSharePointListKeyFromItemSubject(strSubject))
220:                lngIssueTicket = GetIssueID(strSubject)

230:                enumThreadingType = 0
240:                On Error GoTo AddInModule_Error
250:                If blnSentItemFolder Then
260:                    enumThreadingType = EmailThreadEntries.Reply_Sent
270:                    If strJSONList <> "" Then
280:                        enumThreadingType = EmailThreadEntries.Reply_Sent
290:                    End If
300:                Else
310:                    If strJSONList <> "" Then
                            ' Outside a sent folder, only messages with empty BillingInformation
                            ' go on to be threaded.
                            Exit Sub
                        End If
320:                End If

330:                On Error Resume Next

340:                If strListKey <> "" And lngIssueTicket > 0 And Item.EntryID <> "" Then
390:                    On Error Resume Next
400:                    Item.BillingInformation = "Processing"
410:                    Item.Save()
420:                    Err.Clear()
430:                    Call subUpdateSharePointIssueItem(objFolder, strListKey, Item, lngIssueTicket, enumThreadingType, strJSONList)
450:                End If
460:                Err.Clear()
470:            End If
480:        End If
490:    End If


500:    Exit Sub

AddInModule_Error:
510:    Call subGlobalErrorHandler(Err, Erl, "TrackingFolder.Items.Add", "")
        Exit Sub

    End Sub

End Class
