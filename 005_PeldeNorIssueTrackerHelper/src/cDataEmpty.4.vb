' Fills a mail template with values from the current ticket and builds the ticket's HTML body for
' conversation display. ReplacePlaceHolderVariables swaps each TIT_ token for a field value read
' through GetValidValue, then does the same for team custom fields and custom lists.
' GetLocalHTMLPathForTicketConversationBody starts from strLocalBody and, when a SharePoint
' connection opens, hands it with TicketID to DownloadImagesFromListItem. Both methods depend on
' TicketID and other class state being set beforehand, and both route errors to
' subGlobalErrorHandler.
Imports Microsoft.SharePoint.Client

Imports PeldeNor.CommonModules
Imports PeldeNor.IssueTrackerHelper.mSharePoint
Imports System.Web

Partial Public Class cDataEmpty

    ''' <summary>
    ''' Each step is a plain substring replacement applied in turn, so order matters.
    ''' TIT_RESOLVED_DATE must be replaced before TIT_RESOLVED, or "TIT_RESOLVED_DATE" would become
    ''' the Resolved value followed by "_DATE". When the SharePoint user lookup on SenderName yields
    ''' "", the caller name falls back to the sender email. TIT_CALLER_CONTACT_NUMBER and
    ''' TIT_CALLER_PHONE both take SenderContactNumber. Supervisors are loaded just before their
    ''' token is filled. Custom field values are read under a "CF_" key and custom list values under
    ''' a "CL_" key.
    ''' </summary>
    Public Function ReplacePlaceHolderVariables(strContent As String) As String
10:     On Error GoTo L0
20:     Dim strTicketURL As String = mCommonCodes.GetTicketURLToEmbedToMail(TicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
30:     Dim strTicketURLForNotification As String = mCommonCodes.GetTicketURLForNotificationEmail(strTicketURL, TicketID)
40:     Dim strBody As String = strContent
50:     Dim strTicketID = mCommonCodes.GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, False)
60:     strBody = Replace(strBody, "TIT_TICKET_ID", strTicketID)

70:     strBody = Replace(strBody, "TIT_TICKET_URL", strTicketURLForNotification)

80:     Dim varCallerName As Object = GetValidValue("SenderName")
90:     varCallerName = mSharePoint.GetUsersFromSharePointFieldValue(varCallerName)
100:    If varCallerName = "" Then
110:        varCallerName = GetValidValue("SenderEmailAddress")
120:    End If
130:    strBody = Replace(strBody, "TIT_CALLER_NAME", varCallerName)
140:    strBody = Replace(strBody, "TIT_CALLER_EMAIL", GetValidValue("SenderEmailAddress"))
150:    strBody = Replace(strBody, "TIT_CALLER_COMPANY", GetValidValue("SenderCompanyName"))
160:    strBody = Replace(strBody, "TIT_CALLER_CONTACT_NUMBER", GetValidValue("SenderContactNumber"))
170:    strBody = Replace(strBody, "TIT_CALLER_PHONE", GetValidValue("SenderContactNumber"))
180:    strBody = Replace(strBody, "TIT_TECHNICIAN", objTechnicians.ToSharePointNames())
190:    strBody = Replace(strBody, "TIT_SUBJECT", GetValidValue("Subject"))
200:    strBody = Replace(strBody, "TIT_BODY", GetValidValue("HTMLBody"))
210:    strBody = Replace(strBody, "TIT_PROBLEM_CATEGORY", GetValidValue("ProblemCategory"))
220:    strBody = Replace(strBody, "TIT_PROBLEM_TYPE", GetValidValue("ProblemType"))
230:    strBody = Replace(strBody, "TIT_PROBLEM_STATUS", GetValidValue("ProblemStatus"))
240:    strBody = Replace(strBody, "TIT_DUE_DATE", GetValidValue("DueDate"))
250:    strBody = Replace(strBody, "TIT_RESOLVED_DATE", GetValidValue("ResolvedDate"))
260:    strBody = Replace(strBody, "TIT_REJECTED", GetValidValue("Rejected"))
270:    strBody = Replace(strBody, "TIT_RESOLVED", GetValidValue("Resolved"))
280:    strBody = Replace(strBody, "TIT_GENERATED_DATE", GetValidValue("ReceivedTime"))
290:    strBody = Replace(strBody, "TIT_TIME_SPENT", GetValidValue("TimeSpent"))
        strBody = Replace(strBody, "TIT_ASSOCIATED_USERS", GetValidValue("AssociatedUsers"))
300:    strBody = Replace(strBody, "TIT_RESPONSE_DATE", GetValidValue("ResponseDate"))
310:    strBody = Replace(strBody, "TIT_SERVICE_LEVEL", GetValidValue("ServiceLevel"))
320:    strBody = Replace(strBody, "TIT_IMPORTANCE", GetValidValue("Importance"))
330:    strBody = Replace(strBody, "TIT_COMPLETED_BY", GetValidValue("CompletedBy"))
340:    strBody = Replace(strBody, "TIT_CALLER_MOBILE", GetValidValue("SenderMobile"))
350:    strBody = Replace(strBody, "TIT_CALLER_ADDRESS", GetValidValue("SenderAddress"))
360:    LoadSupervisors()
370:    strBody = Replace(strBody, "TIT_SUPERVISORS", Supervisors.Names())


380:    If mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
390:        For Each item In mVariables.objTeamSettings.objCustomFields.dicList.Values
400:            Dim objCustomField As cCustomField = item
410:            strBody = Replace(strBody, mCommonCodes.GetCustomField_PlaceHolderName(objCustomField.Name), GetValidValue("CF_" & objCustomField.Name))
420:        Next
430:    End If
440:    If mVariables.objTeamSettings.objCustomLists.DicList.Count > 0 Then
450:        For Each item In mVariables.objTeamSettings.objCustomLists.DicList.Values
460:            Dim objSingleList As cSingleList = item
470:            strBody = Replace(strBody, mCommonCodes.GetCustomField_PlaceHolderName(objSingleList.ListName), GetValidValue("CL_" & objSingleList.ListName))
480:        Next
490:    End If


590:    Return strBody
' If any step fails, control jumps here and the handler runs. The function then ends without a
' Return, so the caller gets Nothing rather than a partly filled template.
L0:
610:    Call subGlobalErrorHandler(Err, Erl(), "EmptyTicketData.ReplacePlaceHolderVariables", "")
    End Function
    ''' <summary>
    ''' dicAttachmentsLocal and dicTempPaths are passed ByRef straight through to
    ''' DownloadImagesFromListItem, so any changes it makes reach the caller. blnDownloadImages is
    ''' forwarded unchanged.
    ''' </summary>
    Public Function GetLocalHTMLPathForTicketConversationBody(ByRef dicAttachmentsLocal As Dictionary(Of String, cNameValuePair), ByRef dicTempPaths As Dictionary(Of String, String), Optional blnDownloadImages As Boolean = False) As String
10:     On Error GoTo L0
        ' Starts as Nothing so that the check below can tell whether a connection was obtained.
        Dim objConnectListDetails As cSharePointConnection = Nothing

20:     Dim strBody As String = strLocalBody
30:     objConnectListDetails = mSharePoint.ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
        ' ConnectToSharePointListCommonCode can return Nothing. In that case the body copied from
        ' strLocalBody is returned unmodified and no images are processed.
        If objConnectListDetails IsNot Nothing Then
40:         strBody = objConnectListDetails.DownloadImagesFromListItem(TicketID, strLocalBody, dicAttachmentsLocal, dicTempPaths, blnDownloadImages)
        End If
50:     Return strBody
' On error the handler runs and the function returns Nothing, not the local body.
L0:
70:     Call subGlobalErrorHandler(Err, Erl(), "DataEmpty.GetLocalHTMLPathForTicketConversationBody", "")
    End Function

End Class
