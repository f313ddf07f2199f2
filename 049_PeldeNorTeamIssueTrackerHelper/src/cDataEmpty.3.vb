' Builds and updates ticket items in a SharePoint list from a mail-derived field dictionary
' (dicList), and fills notification templates from that same dictionary. ToSharePoint drives the
' write: ProcessBodyFieldsFirst and GetOutlookFieldValue fill dicFieldsToUpdate from the selected
' configuration's mappings, then PerformSharePointOperation writes the item, and the body may be
' rewritten afterwards with image or MSG attachments. ReplacePlaceHolderVariables reads dicList
' through GetValidValue to swap TIT_ tokens for ticket values. Shared state includes dicList,
' dicFieldsToUpdate, dicAttachments, BodyNamePairValue and objSelectedConfigureList. Each method
' routes failures to subGlobalErrorHandler and then returns its type's default value.
Imports Microsoft.SharePoint.Client
Imports System.Runtime.InteropServices

Partial Public Class cDataEmpty
#Region "SharePoint Data"
#End Region
#Region "Imports from other system"
#End Region

    ''' <summary>
    ''' Returns the ticket ID from PerformSharePointOperation, or 0 if nothing is mapped or an error
    ''' reaches ErrorHandler. In modes other than create, static mail fields are left out so an
    ''' update does not overwrite them. HTMLBody mappings are skipped in the loop because
    ''' ProcessBodyFieldsFirst already added them. After the write, the body is rewritten only when
    ''' a body pair was captured and either embedded images are among dicAttachments or a copy of
    ''' the mail was saved as an MSG attachment.
    ''' </summary>
    Public Function ToSharePoint(ByVal iOperationMode As mSharePoint.SharePointActionMode, ByVal ExistingTicketID As Integer, Optional ByVal blnMailItem As Boolean = True, Optional ByVal objMailItem As Object = Nothing) As Integer
10:     On Error GoTo ErrorHandler
20:     Dim blnAttachmentMustBeUploaded As Boolean
30:     Dim blnInlineImagesAvailable As Boolean = False
40:     Dim dicAttachmentsForImages As New Dictionary(Of String, cNameValuePair)
50:     Dim intReturn As Integer = 0
60:     Dim objMapping As cMapping
70:     Dim blnMapIt As Boolean = False
80:     If objSelectedConfigureList.Mappings.dicList.Count > 0 Then
            'Load the emails properties to data class
90:         ProcessBodyFieldsFirst()
100:        For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
                ' Reset on every mapping; True means the mapping is skipped, not added.
                blnMapIt = False
110:            If Not objMapping Is Nothing Then
120:                If Not iOperationMode = SharePointActionMode.CreateMode Then
130:                    If IsStaticMailFields(objMapping.OutlookField) Then
140:                        blnMapIt = True
                        End If
                    End If


170:                If blnMapIt = False Then
180:                    If Not objMapping.OutlookField = "HTMLBody" Then
190:                        AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), objMapping.OutlookField)
                        End If
                    End If
                End If
            Next
240:        intReturn = PerformSharePointOperation(mSharePoint.OperationMode.TicketMode, iOperationMode, dicFieldsToUpdate, dicAttachments, ExistingTicketID, Nothing, False)
250:        If blnMailItem Then
260:            blnAttachmentMustBeUploaded = True
270:            blnInlineImagesAvailable = False
280:            If intReturn > 0 Then
290:                If dicAttachments.Count > 0 Then
300:                    If ContainsEmbeddedImage(dicAttachments) = False Then
310:                        blnAttachmentMustBeUploaded = False
                        End If
                    Else
340:                    blnAttachmentMustBeUploaded = False
                    End If
360:                If Not (objMailItem Is Nothing) Then
370:                    If objTeamSettings.intUploadOutlookItemAsMSG Then
380:                        QuicklySaveResponseFlagToOutlookItem(objMailItem, intReturn, True)

                            'Now started to copy the MSG attachment in local machine.
410:                        Dim strLocalDir As String = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\" & GenerateGUID()
                            ' Stays Nothing if the copy fails, because errors are resumed from
                            ' here on, and then no MSG entry is added for the body update.
                            Dim objMSGItemToCopy As cNameValuePair
                            'create target directory '
420:                        On Error Resume Next
430:                        If My.Computer.FileSystem.DirectoryExists(strLocalDir) Then
                                ' The folder name ends in a fresh GUID, so this only matters on a
                                ' clash; clearing it ensures the copy lands in an empty folder.
                                My.Computer.FileSystem.DeleteDirectory(strLocalDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                            End If
440:                        My.Computer.FileSystem.CreateDirectory(strLocalDir)

450:                        Err.Clear()
460:                        objMSGItemToCopy = CopyMSGAttachmentToDictionary(objMailItem, strLocalDir)
470:                        If Not objMSGItemToCopy Is Nothing Then
                                'This attachment should be uploaded always for new tickets as attachment '
480:                            dicAttachmentsForImages.Add(LCase(objMSGItemToCopy.FieldName), objMSGItemToCopy)
490:                            blnInlineImagesAvailable = True
                            End If
                        End If
                    End If


530:                If Not (BodyNamePairValue Is Nothing) Then
                        'If attachment and inline images are therethen only modify HTML body '
540:                    If blnAttachmentMustBeUploaded = True Or blnInlineImagesAvailable = True Then
550:                        UpdateCaseBodyInSharePoint(mSharePoint.OperationMode.TicketMode, intReturn, BodyNamePairValue, , , , , , , , dicAttachmentsForImages)
                        End If
                    End If
                End If
            End If
        End If
610:    Return intReturn
620:    Exit Function
' Reached only before the Resume Next point; the Return is skipped, so the caller receives 0 just
' as for a failed write.
ErrorHandler:
630:    subGlobalErrorHandler(Err, Erl, "TicketData.UpdateSharePointList", "")
    End Function
    ''' <summary>
    ''' Must run before the mapping loop in ToSharePoint: it adds the mapping stored under the key
    ''' HTMLBody to dicFieldsToUpdate and keeps that entry in BodyNamePairValue, which the later
    ''' body rewrite reuses. If the mapping is absent or its pair was not added, BodyNamePairValue
    ''' keeps its previous value.
    ''' </summary>
    Private Sub ProcessBodyFieldsFirst()
20:     On Error GoTo ErrorHandler
30:     If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") Then
40:         Dim objMapping As cMapping = objSelectedConfigureList.Mappings.dicList("HTMLBody")
50:         AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), objMapping.OutlookField)
60:         If dicFieldsToUpdate.ContainsKey(objMapping.SharePointField) Then
70:             BodyNamePairValue = dicFieldsToUpdate(objMapping.SharePointField)
            End If
        End If
100:    Exit Sub
' Logs the failure; BodyNamePairValue and dicFieldsToUpdate keep whatever was set before the
' error.
ErrorHandler:
110:    subGlobalErrorHandler(Err, Erl, "TicketData.ProcessBodyFieldsFirst", "")
    End Sub
#Region "Outlook Fields value"
    ''' <summary>
    ''' Returns Object and yields Nothing for a field not in dicList. Any value IsDate accepts,
    ''' including a parsable string, becomes a SharePoint date, or an empty string if IsValidDate
    ''' rejects it. Body and HTMLBody are returned untouched, so only they may exceed 250
    ''' characters. AssignTo and SenderName pick the user value when the configured data type is 0
    ''' and the text value otherwise. Any other string is cut to 250 characters: a 300-character
    ''' subject keeps its first 250.
    ''' </summary>
    Private Function GetOutlookFieldValue(strOutlookField As String)
10:     On Error GoTo ErrorHandler
20:     Dim objReturn As Object = Nothing
40:     If dicList.ContainsKey(strOutlookField) Then
50:         objReturn = dicList(strOutlookField)
60:         If IsDate(objReturn) Then
70:             If (IsValidDate(objReturn)) Then
80:                 objReturn = GetSharePointDate(CDate(objReturn))
                Else
100:                objReturn = ""
                End If
            Else
130:            If Not (strOutlookField = "HTMLBody") And Not (strOutlookField = "Body") Then

140:                If strOutlookField = "AssignTo" Then
150:                    If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
160:                        objReturn = SharePointTechnicianUsers
                        Else
180:                        objReturn = SharePointTechniciansText
                        End If
                    ElseIf strOutlookField = "SenderName" Then
210:                    If objSelectedConfigureList.intSharePointDataTypeForCaller = 0 Then
220:                        objReturn = SharePointCallerUser
                        Else
240:                        objReturn = SharePointCallerText
                        End If
                    Else
270:                    If IsDateFieldOutlookInternal(strOutlookField) Then
                            'Convert the passed date into the culture the date was
290:                        Dim dateAsCulture As Date = GetCuluturedDate(objReturn)
300:                        If IsValidDate(dateAsCulture) Then
310:                            objReturn = GetSharePointDateFormatFromString(objReturn)
                            Else
330:                            objReturn = ""
                            End If
                        End If
                    End If

370:                If TypeOf objReturn Is String Then
380:                    If Len(objReturn) > 250 Then
390:                        objReturn = Left(objReturn, 250)
                        End If
                    End If
                End If
            End If
        End If
450:    Return objReturn
' The normal path leaves at Return above, so this is entered only on error; the function then
' returns Nothing.
ErrorHandler:
470:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.FieldValue", "strOutlookField=" & strOutlookField)
    End Function

    ''' <summary>
    ''' A missing key gives an empty string, so a placeholder for an unset field is removed from the
    ''' template rather than left in it.
    ''' </summary>
    Private Function GetValidValue(strField As String) As Object
1:      On Error GoTo ErrorHandler
2:      If dicList.ContainsKey(strField) Then
3:          GetValidValue = dicList(strField)
        Else
5:          GetValidValue = ""
        End If
7:      Exit Function
' On error the result is Nothing instead of an empty string.
ErrorHandler:
8:      subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetValidValue", "")
    End Function

    ''' <summary>
    ''' Tokens are replaced in sequence, each on the result of the previous step, so order matters.
    ''' TIT_RESOLVED_DATE is replaced before TIT_RESOLVED; otherwise TIT_RESOLVED would match the
    ''' start of the longer token and leave the text _DATE behind. The caller name comes from
    ''' SenderName resolved to user names, falling back to SenderEmailAddress when that is empty.
    ''' LoadSupervisors runs just before Supervisors.Names is read. Custom values are looked up
    ''' under prefixed keys, CF_, CL_, CLP_ and CLC_, and matched case-sensitively through
    ''' CompareMethod.Binary.
    ''' </summary>
    Public Function ReplacePlaceHolderVariables(strContent As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim strTicketLink As String = GetTicketURLToEmbedToMail(TicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
30:     strTicketLink = GetTicketURLForNotificationEmail(strTicketLink, TicketID)
40:     Dim strReturn As String = strContent
50:     Dim strIDWithCode As String = GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, False)
60:     strReturn = Replace(strReturn, "TIT_TICKET_ID", strIDWithCode)
70:     strReturn = Replace(strReturn, "TIT_TICKET_URL", strTicketLink)
80:     Dim objCallerName As Object = GetValidValue("SenderName")
90:     objCallerName = GetUsersFromSharePointFieldValue(objCallerName)
100:    If objCallerName = "" Then
110:        objCallerName = GetValidValue("SenderEmailAddress")
        End If
130:    strReturn = Replace(strReturn, "TIT_CALLER_NAME", objCallerName)
140:    strReturn = Replace(strReturn, "TIT_CALLER_EMAIL", GetValidValue("SenderEmailAddress"))
150:    strReturn = Replace(strReturn, "TIT_CALLER_COMPANY", GetValidValue("SenderCompanyName"))
160:    strReturn = Replace(strReturn, "TIT_CALLER_CONTACT_NUMBER", GetValidValue("SenderContactNumber"))
170:    strReturn = Replace(strReturn, "TIT_CALLER_PHONE", GetValidValue("SenderContactNumber"))
180:    strReturn = Replace(strReturn, "TIT_TECHNICIAN", objTechnicians.ToSharePointNames)
190:    strReturn = Replace(strReturn, "TIT_SUBJECT", GetValidValue("Subject"))
200:    strReturn = Replace(strReturn, "TIT_BODY", GetValidValue("HTMLBody"))
210:    strReturn = Replace(strReturn, "TIT_PROBLEM_CATEGORY", GetValidValue("ProblemCategory"))
220:    strReturn = Replace(strReturn, "TIT_PROBLEM_TYPE", GetValidValue("ProblemType"))
230:    strReturn = Replace(strReturn, "TIT_PROBLEM_STATUS", GetValidValue("ProblemStatus"))
240:    strReturn = Replace(strReturn, "TIT_DUE_DATE", GetValidValue("DueDate"))
270:    strReturn = Replace(strReturn, "TIT_RESOLVED_DATE", GetValidValue("ResolvedDate"))
250:    strReturn = Replace(strReturn, "TIT_RESOLVED", GetValidValue("Resolved"))
260:    strReturn = Replace(strReturn, "TIT_REJECTED", GetValidValue("Rejected"))
280:    strReturn = Replace(strReturn, "TIT_GENERATED_DATE", GetValidValue("ReceivedDate"))

290:    strReturn = Replace(strReturn, "TIT_TIME_SPENT", GetValidValue("TimeSpent"))
300:    strReturn = Replace(strReturn, "TIT_RESPONSE_DATE", GetValidValue("ResponseDate"))
310:    strReturn = Replace(strReturn, "TIT_SERVICE_LEVEL", GetValidValue("ServiceLevel"))
320:    strReturn = Replace(strReturn, "TIT_IMPORTANCE", GetValidValue("Importance"))
330:    strReturn = Replace(strReturn, "TIT_COMPLETED_BY", GetValidValue("CompletedBy"))
340:    strReturn = Replace(strReturn, "TIT_CALLER_MOBILE", GetValidValue("SenderMobile"))
350:    strReturn = Replace(strReturn, "TIT_CALLER_ADDRESS", GetValidValue("SenderAddress"))
360:    LoadSupervisors()
370:    strReturn = Replace(strReturn, "TIT_SUPERVISORS", Supervisors.Names())

380:    If (objTeamSettings.objCustomFields.dicList.Count > 0) Then
            ' Each custom field's placeholder gets the dicList value stored under CF_ plus the
            ' field name, or an empty string if none is stored.
            Dim objCustomField As cCustomField
400:        For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
410:            strReturn = Replace(strReturn, GetCustomField_PlaceHolderName(objCustomField.Name), GetValidValue("CF_" & objCustomField.Name), , , CompareMethod.Binary)
            Next
        End If


440:    If (objTeamSettings.objCustomLists.DicList.Count > 0) Then
            ' Custom list values are stored under CL_ plus the list name.
            Dim objCustomList As cSingleList
460:        For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
470:            strReturn = Replace(strReturn, GetCustomField_PlaceHolderName(objCustomList.ListName), GetValidValue("CL_" & objCustomList.ListName), , , CompareMethod.Binary)

            Next
        End If
500:    If (objTeamSettings.objParentLists.DicList.Count > 0) Then
            ' Parent lists fill the parent placeholder from CLP_ keys and, only when a child name
            ' is set, the child placeholder from CLC_ keys.
            Dim objCustomList As cSingleList
520:        For Each objCustomList In objTeamSettings.objParentLists.DicList.Values
530:            strReturn = Replace(strReturn, GetCustomField_PlaceHolderName(objCustomList.ListName), GetValidValue("CLP_" & objCustomList.ListName), , , CompareMethod.Binary)
540:            If Not objCustomList.ChildName = "" Then
550:                strReturn = Replace(strReturn, GetCustomField_PlaceHolderName(objCustomList.ChildName), GetValidValue("CLC_" & objCustomList.ChildName), , , CompareMethod.Binary)
                End If

            Next
        End If
590:    Return strReturn
' On error the template is not returned; the caller receives Nothing.
ErrorHandler:
610:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.ReplacePlaceHolderVariables", "")
    End Function

    ''' <summary>
    ''' Connects to the ticket list first, because the download goes through objSharePoint for this
    ''' TicketID and strLocalBody. The two dictionaries are passed on by reference to
    ''' DownloadImagesFromListItem, and blnDownloadImages is forwarded unchanged. Returns that
    ''' method's string, or Nothing on error.
    ''' </summary>
    Public Function GetLocalHTMLPathForTicketConversationBody(ByRef dicAttachmentsLocal As Generic.Dictionary(Of String, cNameValuePair), ByRef dicTempPaths As Generic.Dictionary(Of String, String), Optional blnDownloadImages As Boolean = False) As String
10:     On Error GoTo ErrorHandler
20:     Dim strReturn As String = ""
        'In case Body does not exists load it from SharePoint Office 365 site. '
30:     ConnectToSharePointListCommonCode(OperationMode.TicketMode)
40:     strReturn = objSharePoint.DownloadImagesFromListItem(TicketID, strLocalBody, dicAttachmentsLocal, dicTempPaths, blnDownloadImages)
50:     Return strReturn
' Logs the failure; the function then returns Nothing.
ErrorHandler:
70:     subGlobalErrorHandler(Err, Erl, "DataEmpty.GetLocalHTMLPathForTicketConversationBody", "")
    End Function
#End Region

End Class
