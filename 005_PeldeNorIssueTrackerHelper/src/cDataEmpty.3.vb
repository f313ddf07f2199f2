Imports System.IO
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports Microsoft.SharePoint.Client

Partial Public Class cDataEmpty

    '
    ' Output variables from Configured List
    '

    ''' <summary>
    ''' Builds dicFieldsToUpdate, keyed by SharePoint field name. DBNull values, invalid dates
    ''' and the Outlook date fields listed below are skipped. Errors go to the global handler
    ''' and the field is left out.
    ''' </summary>
    Private Sub AddFieldValuePair(strFieldName As String, strFieldValue As Object, OutlookFieldname As String)
        ' Code to Add to Dictionary

        On Error GoTo ErrHandler

        Dim objNameValue As cNameValuePair
        Dim blnContinue As Boolean = True ' We are using a flag blncontinue to signal which fields to continue and which to ignore
        'These are General Validations Checks on the data to be inserted 
        ' in SHarepoint
        If IsDBNull(strFieldValue) Then Exit Sub
        If IsDBNull(strFieldName) Then Exit Sub
        ' Now perform the Field Level Checks
        ' This is the place to add all Outlook Date Fields that should not be synced with sP for various Reasons(Noncompatibility) 
        If TypeOf strFieldValue Is Date Then
            blnContinue = IsValidDate(strFieldValue)
        Else
            Select Case OutlookFieldname
                Case "DeferredDeliveryTime"
                    blnContinue = False
                Case "ReminderTime"
                    blnContinue = False
                Case "ReceivedTime"
                    blnContinue = False
                Case "ExpiryTime"
                    blnContinue = False
                Case "SentOn"
                    blnContinue = False
                Case "LastModificationTime"
                    blnContinue = False
                Case "CreationTime"
                    blnContinue = False
                Case "DueDate"  ' caused the error
                    blnContinue = False
                Case "ResolvedDate"
                    blnContinue = False
                Case "ResponseDate"
                    blnContinue = False
                ' Fields whose text is blank after Trim are not sent, so an empty link section
                ' does not overwrite the column.
                Case "OtherCasesFromTheSameCaller"
                    ' If it is something like a link   but not consisting of Any meaninful Content i.e only HTMLbreaks or [\n] or Space
                    ' for example
                    If Trim(fncNZ(strFieldValue, VariantType.Char)) = "" Then blnContinue = False
                Case "OtherCasesRelatedToSameAsset"
                    ' If it is something like a link   but not consisting of Any meaninful Content i.e only HTMLbreaks or [\n] or Space
                    ' for example
                    If Trim(fncNZ(strFieldValue, VariantType.Char)) = "" Then blnContinue = False
                Case Else
                    ' If this is a custom michined Calculated Date field, then it would be recognised as a "double" and therefore also ingored now
                    Dim strOLField As String = "" ' This variable is used to store the field name after we strip the field name
                    strOLField = mSharePoint.StripCustomFieldsTag(OutlookFieldname)
                    ' StripCustomFieldsTag returns the name unchanged for normal fields, so a
                    ' changed name marks a custom field. Custom Date/Time fields are skipped
                    ' only while they still exist in the team's custom field list.
                    If strOLField <> OutlookFieldname Then
                        ' It is a custom field
                        If objTeamSettings.objCustomFields.dicList.ContainsKey(strOLField) Then
                            ' The field exists still in the List
                            Dim ObjField As cCustomField = objTeamSettings.objCustomFields.dicList.Item(strOLField)
                            If ObjField.Type = "Date/Time" Then
                                ' It is a date , so ignore it 
                                blnContinue = False
                            End If
                        End If
                    End If

            End Select


        End If
        ' Now do the processing 
        If blnContinue = True Then
            ' Several mappings can target the same SharePoint column. Later values are
            ' appended as HTML. For example, a column holding "Hi" that then gets Body "text"
            ' ends up as "Hi<BR><BR><B>Body:</B> text".
            If dicFieldsToUpdate.ContainsKey(strFieldName) Then
                objNameValue = dicFieldsToUpdate.Item(strFieldName)
                If OutlookFieldname <> "" Then
                    objNameValue.FieldValue = objNameValue.FieldValue & "<BR><BR><B>" & OutlookFieldname & ":</B> " & strFieldValue
                Else
                    objNameValue.FieldValue = objNameValue.FieldValue & "<BR><BR>" & strFieldValue
                End If

            Else
                objNameValue = New cNameValuePair
                With objNameValue
                    .FieldName = strFieldName
                    .FieldValue = strFieldValue
                End With

                dicFieldsToUpdate.Add(strFieldName, objNameValue)
            End If

        End If


        ' Needed so the normal path does not run into the error handler.
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.AddFieldValuePair", "")
    End Sub

    ''' <summary>
    ''' Returns the ticket ID, or 0 when there are no mappings. ExistingTicketID is passed on
    ''' for updates of an existing ticket.
    ''' </summary>
    Public Function ToSharePoint(ByVal iOperationMode As mSharePoint.SharePointActionMode, ByVal ExistingTicketID As Integer, Optional ByVal blnMailItem As Boolean = True, Optional ByVal objMailItem As Object = Nothing) As Integer
        '  It is used to send Data to
        '  Share Point
        '  Returns the ID of the ticket
        On Error GoTo ErrHandler
        Dim blnProcessMailBodyImages As Boolean
        Dim blnHasImages As Boolean = False
        Dim dicShareImages As New Dictionary(Of String, cNameValuePair)
        Dim intTicketID As Integer = 0
        If objSelectedConfigureList.Mappings.dicList.Count > 0 Then
            ' The body is added before the other mappings, so it is the first value in its
            ' column and BodyNamePairValue is set for the later body update. The loop below
            ' skips HTMLBody so it is not added twice.
            ProcessBodyFieldsFirst()
            For Each MappingField As cMapping In objSelectedConfigureList.Mappings.dicList.Values
                Dim blnIsNonMailField As Boolean = False
                If Not MappingField Is Nothing Then

                    ' Outside mail mode, static mail fields are not taken from the mail data
                    ' and are left out of this update.
                    If iOperationMode <> mSharePoint.SharePointActionMode.MailMode Then
                        ' THis means it is not a Normal Mode - hence there is the need to treat the fields in a different way 
                        ' Since This is mote a non-mailcase
                        ' OR it is not a normal mail - becuase the value is Foprced in the LogProcessor code
                        If IsStaticMailFields(MappingField.OutlookField) = True Then
                            ' Some Nondefault Fields have been assigned values for a non mode case
                            ' Like ResolvwedDate etc
                            ' We will process these in the LogProcessor Separately
                            blnIsNonMailField = True
                        End If
                    End If

                    If blnIsNonMailField = False Then
                        'Process the All the fields in the mapping except the Body
                        ' Note: Outlook can have a value in the field currently named "NewTicket" in Mapping 
                        ' dialog - this field will be ignored and shall not go to SharePoint
                        If MappingField.OutlookField <> "HTMLBody" Then
                            Me.AddFieldValuePair(MappingField.SharePointField, Me.GetOutlookFieldValue(MappingField.OutlookField), MappingField.OutlookField)
                        End If

                    End If
                End If
            Next
            ' dicFieldsToUpdate and dicAttachments must already be filled before this call.
            intTicketID = mSharePoint.PerformSharePointOperation(mSharePoint.OperationMode.TicketMode, iOperationMode, dicFieldsToUpdate, dicAttachments, ExistingTicketID, Nothing, False)
            ' Note - case where existing item has to be updated - in mail mode    when dropped on an existing case 
            ' in non-interactive mode we get to this code only if 
            ' the mail folder has a mailbox mapped - in this mode all incoming folder mails would not 
            ' be able to be dropped into a SharePoint folder forcibly (esp for existing folders)      
            ' which in turn means in OLEX/OMSG items should be (in general) be allowed   
            ' incase of dragging and dropping - this is an overriding Condition/Situation 
            ' So EXOM/OLEX flag is out of concern for this case 

            ' Also note that if a OLEX/OMSG flag is checked - it is only checked for items with Unique Prefix Validation - for all other items just a normal Item is uploaded   
            ' Physically copy mail content to OMSG and OLEX file within SharePoint          'less likely to result in an error but just in case if it does we need to put in error handling            
            If blnMailItem = True Then
                blnProcessMailBodyImages = True
                blnHasImages = False
                ' Attachments and body images need an existing ticket, so nothing here runs
                ' when the operation returned 0 or less.
                If intTicketID > 0 Then
                    ' The body needs image processing only if there are attachments and at
                    ' least one of them is an embedded image.
                    If dicAttachments.Count > 0 Then
                        If mSharePoint.ContainsEmbeddedImage(dicAttachments) = False Then
                            blnProcessMailBodyImages = False
                        End If
                    Else
                        blnProcessMailBodyImages = False
                    End If


                    'Create new MSG File Attachment 
                    If objMailItem IsNot Nothing Then
                        If objTeamSettings.intUploadOutlookItemAsMSG <> 0 Then
                            ' Outlook Item is supposed to be uploaded as a MSG
                            ' Then do a Process only when the Configuration is set to that way
                            ' We are changing the subject to the Title - 
                            Dim strOLSubject As String = objMailItem.subject
                            ' The prefix code and ID are appended to the Outlook subject only
                            ' if they are not already in it, so repeated runs do not stack
                            ' prefixes. Save writes the changed subject back to the mail item
                            ' itself.
                            Dim strPrefix As String = mCommonCodes.GetPrefixCodeAndID(intTicketID, objSelectedConfigureList.PrefixCode, True)
                            If InStr(strOLSubject, strPrefix) = 0 Then
                                objMailItem.subject = strOLSubject & strPrefix
                            End If
                            ' Note - Neighter Outlook not the mail gateways likes the way special charcter are converted while uploading a Mail to SharePoint
                            ' There is absolute way to solve this problem - and neither is SharePoint interested - they have claimed this - that they would be working ib some 'upcoming Upgrade 

                            On Error Resume Next
                            objMailItem.Save() ' There is Periodically happens error related to "Item has been moved Or deleted"
                            Err.Clear()
                            Dim strTempSubFolder As String = My.Computer.FileSystem.SpecialDirectories.Temp ' Note - Special characters are converted here
                            ' Each upload gets its own random 7-character folder under Temp. A
                            ' folder left over with the same name is deleted with its contents
                            ' first.
                            strTempSubFolder = mCommonCodes.fncClearEndSlash(strTempSubFolder) & "\" & mFileHandling.GenerateRandomString(7)
                            On Error Resume Next  ' we areoing this because the chances of a random string repeating itself are quite less  but if it is repeated - we wd getan erro which can be ignored and move on 

                            If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)

                            My.Computer.FileSystem.CreateDirectory(strTempSubFolder)
                            Err.Clear()


                            ' Nothing means no MSG copy was produced, and only the body image
                            ' check decides whether the body is updated.
                            Dim objNameValuePair As cNameValuePair = mSharePoint.CopyMSGAttachmentToDictionary(objMailItem, strTempSubFolder)

                            If objNameValuePair Is Nothing Then
                                ' Do Nothing
                            Else
                                ' The key is lower-cased, so names differing only in case
                                ' count as one entry and a second Add would raise an error.
                                dicShareImages.Add(LCase(objNameValuePair.FieldName), objNameValuePair)
                                blnHasImages = True
                            End If
                        End If
                    End If

                    If Me.BodyNamePairValue IsNot Nothing Then
                        ' The body is rewritten when the attachments hold embedded images, or
                        ' when an MSG copy was prepared, since the MSG is passed in through
                        ' dicShareImages.
                        If blnProcessMailBodyImages = True Or blnHasImages = True Then
                            mSharePoint.UpdateCaseBodyInSharePoint(mSharePoint.OperationMode.TicketMode, intTicketID, Me.BodyNamePairValue, Nothing, Nothing, Nothing,
                                      Nothing, Nothing, Nothing, Nothing, Nothing, dicShareImages)
                        End If
                    End If

                End If
            End If
        End If
        Return intTicketID
        Exit Function
' On any error the function returns 0, with the error cleared and not logged, even if the ticket
' was already created.
ErrHandler:
        Err.Clear()
    End Function
    ''' <summary>
    ''' Runs only when a mapping exists under the key "HTMLBody".
    ''' </summary>
    Private Sub ProcessBodyFieldsFirst()
        On Error GoTo ErrHandler
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") Then
            Dim objMapping As cMapping = _
                        objSelectedConfigureList.Mappings.dicList.Item("HTMLBody")

            Me.AddFieldValuePair(objMapping.SharePointField, _
                Me.GetOutlookFieldValue(objMapping.OutlookField), objMapping.OutlookField)
            ' AddFieldValuePair may skip the body, so BodyNamePairValue stays Nothing in that
            ' case and the later body update does not run.
            If dicFieldsToUpdate.ContainsKey(objMapping.SharePointField) Then
                BodyNamePairValue = dicFieldsToUpdate.Item(objMapping.SharePointField)

            End If

        End If
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "TicketData.ProcessBodyFieldsFirst", "")
    End Sub


    ''' <summary>
    ''' Returns Nothing when the field is not in dicList. Dates become SharePoint dates, or ""
    ''' when invalid. AssignTo and SenderName ignore the stored value and return the user list
    ''' when the data-type setting is 0, otherwise the text form. Only the existing key matters
    ''' for them.
    ''' </summary>
    Private Function GetOutlookFieldValue(ByVal strOutlookField As String) As Object
        On Error GoTo ErrHandler
        Dim objFieldValue As Object = Nothing
        If dicList.ContainsKey(strOutlookField) Then
            objFieldValue = dicList.Item(strOutlookField)
            ' IsDate is also true for strings that parse as dates. A text value such as
            ' "1/2/2020" is therefore converted to a SharePoint date here, or to "" if
            ' IsValidDate rejects it.
            If IsDate(objFieldValue) Then
                If IsValidDate(objFieldValue) Then
                    objFieldValue = GetSharePointDate(objFieldValue)
                Else
                    objFieldValue = ""
                End If

            Else
                If strOutlookField <> "HTMLBody" And strOutlookField <> "Body" Then
                    If strOutlookField = "AssignTo" Then
                        ' Checking the Technician Option - if it is set to Text Mode - then put all the names as text
                        If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
                            objFieldValue = SharePointTechnicianUsers
                        Else
                            objFieldValue = SharePointTechniciansText
                        End If

                    Else
                        ' Caller case
                        If strOutlookField = "SenderName" Then
                            If objSelectedConfigureList.intSharePointDataTypeForCaller = 0 Then
                                objFieldValue = SharePointCallerUser
                            Else
                                objFieldValue = SharePointCallerText
                            End If
                        Else
                            ' Internal Outlook date fields that IsDate did not recognise are
                            ' parsed through GetCuluturedDate before the same validity check.
                            If IsDateFieldOutlookInternal(strOutlookField) = True Then
                                ' convert to sharepoint date
                                Dim dtTemp As Date = GetCuluturedDate(objFieldValue)
                                If IsValidDate(dtTemp) Then
                                    objFieldValue = GetSharePointDate(dtTemp)
                                Else
                                    objFieldValue = ""
                                End If

                            End If

                        End If
                    End If

                    ' Every value except HTMLBody and Body is cut to 250 characters. For
                    ' example, a 300-character subject keeps its first 250.
                    If TypeOf objFieldValue Is String Then
                        If Len(objFieldValue) > 250 Then
                            objFieldValue = Left(objFieldValue, 250)
                        End If
                    End If
                End If
            End If
        End If
        Return objFieldValue
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.FieldValue", "strOutlookField=" & strOutlookField)

    End Function
    ''' <summary>
    ''' Returns "" for a missing key, so placeholders of absent custom fields or lists are
    ''' removed instead of left in the text.
    ''' </summary>
    Private Function GetValidValue(ByVal strField As String) As Object
        On Error GoTo ErrHandler
        If dicList.ContainsKey(strField) Then
            Return dicList.Item(strField)
        Else
            Return ""
        End If

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetValidValue", "")
    End Function

    ''' <summary>
    ''' Fills the TIT_ placeholders in notification text from the ticket's local values. Dates,
    ''' booleans and the time spent are converted to text by Replace. Booleans become "True" or
    ''' "False".
    ''' </summary>
    Public Function ReplacePlaceHolderVariables2(ByVal strContent As String) As String
        On Error GoTo ErrHandler

        Dim strBaseURL As String = GetTicketURLToEmbedToMail(TicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
        strBaseURL = GetTicketURLForNotificationEmail(strBaseURL, TicketID)

        Dim strTemp = strContent

        Dim strTicketID = mCommonCodes.GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, False)

        strTemp = Replace(strTemp, "TIT_TICKET_ID", strTicketID)
        strTemp = Replace(strTemp, "TIT_TICKET_URL", strBaseURL)

        strTemp = Replace(strTemp, "TIT_CALLER_NAME", strLocalCallerName)
        strTemp = Replace(strTemp, "TIT_CALLER_EMAIL", strLocalCallerEmail)
        strTemp = Replace(strTemp, "TIT_CALLER_COMPANY", strLocalCallerCompanyName)
        strTemp = Replace(strTemp, "TIT_CALLER_CONTACT_NUMBER", strLocalCallerMobile)
        strTemp = Replace(strTemp, "TIT_CALLER_PHONE", strLocalCallerContactNumber)

        strTemp = Replace(strTemp, "TIT_TECHNICIAN", objTechnicians.ToSharePointNames)

        strTemp = Replace(strTemp, "TIT_SUBJECT", strLocalSubject)
        strTemp = Replace(strTemp, "TIT_PROBLEM_CATEGORY", strLocalProblemCategory)
        strTemp = Replace(strTemp, "TIT_PROBLEM_TYPE", strLocalProblemType)
        strTemp = Replace(strTemp, "TIT_PROBLEM_STATUS", strLocalProblemStatus)
        strTemp = Replace(strTemp, "TIT_DUE_DATE", DueDate)

        ' Replace matches substrings, so TIT_RESOLVED_DATE must be replaced before
        ' TIT_RESOLVED. Otherwise "TIT_RESOLVED_DATE" would turn into "True_DATE". Keep any
        ' longer placeholder that starts with a shorter one ahead of the shorter one.
        strTemp = Replace(strTemp, "TIT_RESOLVED_DATE", CompletedDate)
        strTemp = Replace(strTemp, "TIT_RESOLVED", blnLocalMarkResolved)
        strTemp = Replace(strTemp, "TIT_REJECTED", blnLocalRejected)
        strTemp = Replace(strTemp, "TIT_GENERATED_DATE", CreatedDate)
        strTemp = Replace(strTemp, "TIT_TIME_SPENT", intLocalTotalTimeSpent)

        strTemp = Replace(strTemp, "TIT_ASSOCIATED_USERS", strLocalAssociatedUsers)
        strTemp = Replace(strTemp, "TIT_RESPONSE_DATE", ResponseDate)
        strTemp = Replace(strTemp, "TIT_SERVICE_LEVEL", strLocalServiceLevel)
        strTemp = Replace(strTemp, "TIT_IMPORTANCE", strLocalImportance)
        strTemp = Replace(strTemp, "TIT_COMPLETED_BY", strLocalCompletedBy)
        strTemp = Replace(strTemp, "TIT_CALLER_MOBILE", strLocalCallerMobile)
        strTemp = Replace(strTemp, "TIT_CALLER_ADDRESS", strLocalCallerAddress)

        ' Supervisors must be loaded before its names are read.
        LoadSupervisors()
        strTemp = Replace(strTemp, "TIT_SUPERVISORS", Supervisors.Names)

        If objTeamSettings.objCustomFields.dicList.Count > 0 Then
            For Each CustomField As cCustomField In objTeamSettings.objCustomFields.dicList.Values
                ' Custom fields are looked up in dicList under "CF_" plus the name, and custom
                ' lists under "CL_" plus the list name. They are replaced after the built-in
                ' placeholders.
                strTemp = Replace(strTemp, mCommonCodes.GetCustomField_PlaceHolderName(CustomField.Name), GetValidValue("CF_" & CustomField.Name))
            Next
        End If

        If objTeamSettings.objCustomLists.DicList.Count > 0 Then
            For Each ListField As cSingleList In objTeamSettings.objCustomLists.DicList.Values
                strTemp = Replace(strTemp, mCommonCodes.GetCustomField_PlaceHolderName(ListField.ListName), GetValidValue("CL_" & ListField.ListName))
            Next
        End If


        Return strTemp
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.ReplacePlaceHolderVariables2", "")
    End Function
End Class
