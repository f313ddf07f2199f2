' Moves a knowledge-base item's data between the SharePoint field dictionary dicList, the typed
' properties of cKB, and an Outlook post item. PopulateToLocalVariables copies dicList into the
' fixed properties and collects mapped custom values into dicCustomFields.
' GetEditedPostItemKBFromSharePoint later reads dicCustomFields when it writes custom values onto
' a new post item. ReplacePlaceHolderVariables fills KB_ tokens in notification text from the same
' properties and from dicList. Custom lists and custom fields are keyed as "CL_" or "CF_" plus
' their name in dicList, dicCustomFields and the configured list's mappings, so the three must use
' the same prefixes.
Imports Microsoft.VisualBasic
Imports Microsoft.SharePoint.Client
Imports System.Collections.Generic

Partial Public Class cKB

    'Duplicate of ticket, most of the variables are copied from ticket field

    'Duplicate of the fields because they will have different set than the offline items


    Private Function IsIssueTrackerSpecificField(ByVal strField As String) As Boolean
10:     On Error GoTo Err_Handler

20:     Dim blnReturn As Boolean = False

30:     Select Case strField

            ' The three built-in fields are recognised by exact, case-sensitive name before any
            ' custom list or custom field is checked.
            Case "ProblemCategory", "ProblemType", "NotReadyForUse"
                ' blnFound is left False here, but that does no harm: the Case Else branch that
                ' resets blnReturn is not run for these names.
                blnReturn = True

40:         Case Else
50:             Dim blnFound As Boolean = False
60:             If objTeamSettings.objCustomLists.DicList.Count > 0 Then
70:                 Dim objCustomList As cSingleList
80:                 Dim strCustomField As String
90:                 For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
100:                    blnFound = False
110:                    strCustomField = "CL_" & objCustomList.ListName
120:                    If strCustomField = strField Then
130:                        blnFound = True
140:                        blnReturn = True
150:                        Exit For
160:                    End If
170:                Next
180:            End If

360:            If blnFound = False Then
                    'Try custom fields
370:                If objTeamSettings.objCustomFields.dicList.Count > 0 Then
380:                    Dim objCustomField As PeldeNor.TeamIssueTrackerHelper.cCustomField
390:                    Dim strCustomField As String
400:                    For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
410:                        blnFound = False
420:                        strCustomField = "CF_" & objCustomField.Name
430:                        If strCustomField = strField Then
440:                            blnFound = True
450:                            blnReturn = True
460:                            Exit For
470:                        End If
480:                    Next
490:                End If
500:            End If

510:            If blnFound = False Then
520:                blnReturn = False
530:            End If
540:    End Select

550:    Return blnReturn
' This label is reached only after a runtime error, because the Return above leaves the function
' first. After the error is reported the function ends with its default result of False.
Err_Handler:
570:    Call subGlobalErrorHandler(Err, Erl, "cKB.IsKBSpecificField", "")

    End Function
    ''' <summary>
    ''' Rebuilds dicCustomFields from scratch on every call, so custom values from an earlier load
    ''' are dropped. A key from dicList that is neither a built-in field nor listed in the selected
    ''' list's mappings is ignored. For example, with dicList {"Subject":"Printer",
    ''' "CF_Owner":"Ann", "Foo":"x"} and only "CF_Owner" mapped, Subject becomes "Printer" and
    ''' dicCustomFields holds just CF_Owner. Foo is dropped.
    ''' </summary>
    Public Sub PopulateToLocalVariables()
10:     On Error GoTo Err_Handler

50:     dicCustomFields = New Dictionary(Of String, cNameValuePair)

60:     If dicList.Count > 0 Then
            ' Keys are matched exactly as stored in dicList, so a differently cased name such as
            ' "subject" falls into Case Else and is treated as a custom field.
            Dim strKey As String
70:         For Each strKey In dicList.Keys
80:             Select Case strKey
                    ' Each built-in key is copied straight into its property with no conversion,
                    ' so the property receives whatever object type dicList held.
                    Case "ProblemCategory"
90:                     ProblemCategory = dicList.Item("ProblemCategory")
100:                Case "ProblemType"
110:                    ProblemType = dicList.Item("ProblemType")
120:                Case "Subject"
130:                    Subject = dicList.Item("Subject")
140:                Case "HTMLBody"
150:                    HTMLBody = dicList.Item("HTMLBody")
160:                Case "NotReadyForUse"
170:                    NotReadyForUse = dicList.Item("NotReadyForUse")
180:                Case Else
                        'Must be a custom field
190:                    If objSelectedConfigureList.Mappings.dicList.ContainsKey(strKey) Then
200:                        Dim objCustomFieldsValue As New cNameValuePair
210:                        objCustomFieldsValue.FieldName = strKey
220:                        objCustomFieldsValue.FieldValue = dicList.Item(strKey)
230:                        If dicCustomFields.ContainsKey(strKey) = False Then
240:                            dicCustomFields.Add(strKey, objCustomFieldsValue)
250:                        End If
260:                    End If
270:            End Select

280:        Next
290:    End If

300:    Exit Sub
' On a runtime error the remaining keys are not processed, so dicCustomFields may be left only
' partly filled.
Err_Handler:
310:    Call subGlobalErrorHandler(Err, Erl, "cKB.PopulateToLocalVariables", "")

    End Sub
    ''' <summary>
    ''' Replaces every occurrence of each token in turn with Replace. Text inserted by an earlier
    ''' replacement, such as the body, is scanned again by every later replacement. For example,
    ''' "Ticket KB_ID: KB_SUBJECT" with ID 42 and Subject "Printer" gives "Ticket 42: Printer".
    ''' </summary>
    Public Function ReplacePlaceHolderVariables(ByVal strContent As String) As String
10:     On Error GoTo Err_Handler

        ' The link is built in two steps: first from the item ID and the selected list's site URL
        ' and name, then passed through the notification-URL helper together with the ID.
        Dim strKBLink As String
20:     strKBLink = mCommonCodes.GetTicketURLToEmbedToMail(Me.ID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)

        'Append not required fields
30:     strKBLink = mCommonCodes.GetTicketURLForNotificationEmail(strKBLink, Me.ID)

        ' Both KB_LINK and KB_URL receive the same link, so templates using either token produce
        ' identical output.
        Dim strNewContent As String
40:     strNewContent = strContent

50:     strNewContent = Replace(strNewContent, "KB_ID", Me.ID)
70:     strNewContent = Replace(strNewContent, "KB_LINK", strKBLink)
80:     strNewContent = Replace(strNewContent, "KB_URL", strKBLink) 'In case of old notifications, they will the uppper syntax
90:     strNewContent = Replace(strNewContent, "KB_SUBJECT", Me.Subject)
110:    strNewContent = Replace(strNewContent, "KB_BODY", Me.HTMLBody)
120:    strNewContent = Replace(strNewContent, "KB_PROBLEM_CATEGORY", Me.ProblemCategory)
140:    strNewContent = Replace(strNewContent, "KB_PROBLEM_TYPE", Me.ProblemType)
160:    strNewContent = Replace(strNewContent, "KB_NOT_READY_FOR_USE", Me.NotReadyForUse)
180:    strNewContent = Replace(strNewContent, "KB_CREATED", Me.strLocalCreatedOn)
200:    strNewContent = Replace(strNewContent, "KB_MODIFIED", Me.strLocalModified)
220:    strNewContent = Replace(strNewContent, "KB_AUTHOR", Me.strLocalAuthor)

240:    If objTeamSettings.objCustomFields.dicList.Count > 0 Then
250:        Dim objCustomField As PeldeNor.TeamIssueTrackerHelper.cCustomField
260:        For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
270:            strNewContent = Replace(strNewContent, mCommonCodes.GetCustomField_PlaceHolderName(objCustomField.Name), Me.GetValidValue("CF_" & objCustomField.Name))
280:        Next
290:    End If

300:    If objTeamSettings.objCustomLists.DicList.Count > 0 Then
310:        Dim objCustomList As cSingleList
320:        For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
330:            strNewContent = Replace(strNewContent, mCommonCodes.GetCustomField_PlaceHolderName(objCustomList.ListName), Me.GetValidValue("CL_" & objCustomList.ListName))
340:        Next
350:    End If

360:    Return strNewContent

' Nothing sets a return value on this path, so after a runtime error the function returns Nothing
' instead of the partly replaced text.
Err_Handler:
380:    Call subGlobalErrorHandler(Err, Erl, "cKB.ReplacePlaceHolderVariables", "")

    End Function
    ''' <summary>
    ''' Has no declared return type, so it returns Object. It yields the raw dicList entry for the
    ''' key, or an empty string when the key is absent. A custom placeholder with no stored value is
    ''' therefore replaced with nothing, not left in the text.
    ''' </summary>
    Private Function GetValidValue(ByVal strField As String)
10:     On Error GoTo Err_Handler

20:     If dicList.ContainsKey(strField) Then
30:         GetValidValue = dicList.Item(strField)
40:     Else
50:         GetValidValue = ""
60:     End If

70:     Exit Function
' After an error the function ends without an assigned value and so returns Nothing.
Err_Handler:
80:     Call subGlobalErrorHandler(Err, Erl, "cKB.GetValidValue", "")

    End Function
    ''' <summary>
    ''' Runs only when FromSharePointKB returns True for this ID. It then adds a new post item to
    ''' the draft folder and writes the subject, the KB.* user properties, mapped custom values, the
    ''' body and the attachments onto it. Finally it saves the item and sends a RefreshKB message
    ''' carrying the new EntryID so the caller can reopen it. Custom values come from
    ''' dicCustomFields, so PopulateToLocalVariables must already have filled it.
    ''' </summary>
    Public Sub GetEditedPostItemKBFromSharePoint()
10:     On Error GoTo Err_Handler
        'Function to store data from Sharepoint to Postitem

50:     Dim strTempProperties As New List(Of String)
60:     Dim KBPostitem As Object = Nothing
70:     Dim itemParent As Object = Nothing
80:     Dim strPrefixCodeIDS As String = ""
90:     Dim strPrefixCode As String = ""
100:    Dim HTMLBody_TITM As String = ""
110:    Dim strNewID As String = ""

        'Get KB Item from Sharepoint and populate fields
120:    If FromSharePointKB(Me.ID, Me.HasAttachments) = True Then

            'Get draft KB folder
130:        itemParent = GetTITDraftFolderRDO()
140:        If itemParent Is Nothing Then
                ' Without the draft folder there is nowhere to create the post item, so the user
                ' is told and nothing further is written.
                Call subSendMessage("Error Code: 6002 - Could not get reference to the Issue Tracker KB folder")
                ' Leaves before any post item is created, so no COM object needs releasing on this
                ' path.
                Exit Sub
            End If

150:        KBPostitem = itemParent.Items.Add(KB_MESSAGE_CLASSS)

160:        If KBPostitem IsNot Nothing Then


                'Populate the fields set by the user
170:            With KBPostitem
                    'Populate all variables
180:                .Subject = Me.Subject

                    'Set KB Properties
                    'Set User defined fields KB.Mode
190:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.Mode", enActionMode.EditKB, VariantType.Integer, False, False)


                    'Set User defined fields KB.ID
200:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.ID", Me.ID, VariantType.String, False, False)


                    'Set User defined fields KB.PrefixCodeIDS
210:                strPrefixCodeIDS = objSelectedConfigureList.PrefixCode & "-" & Me.ID + 100000000L

                    'Set User defined fields KB.PrefixCodeID
220:                strPrefixCode = objSelectedConfigureList.PrefixCode & "-" & Me.ID
230:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.PrefixCodeIDS", strPrefixCodeIDS, VariantType.String, False, False)
240:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.PrefixCodeID", strPrefixCode, VariantType.String, False, False)
                    'Set User defined fields KB.IDS
250:                strNewID = Me.ID + 100000000L
260:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.IDS", strNewID, VariantType.String, False, False)


                    'Set User defined fields KB.Author
270:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.Author", strLocalAuthor, VariantType.String, False, False)
                    'Set User defined fields KB.Editor
280:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.Editor", strLocalModifiedBy, VariantType.String, False, False)

                    'Set User defined fields KB.LastModified
290:                If strLocalModified <> "" Then
300:                    subSetUserDefinedFieldValueRDO(KBPostitem, "KB.LastModified", CDate(strLocalModified), VariantType.Date, False, False)
310:                End If

320:                If strLocalCreatedOn <> "" Then
330:                    subSetUserDefinedFieldValueRDO(KBPostitem, "KB.CreatedOn", CDate(strLocalCreatedOn), VariantType.Date, False, False)
340:                End If

                    'Set User defined fields KB.SharePointListKey
350:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.SharePointListKey", GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName), VariantType.String, False, False)


360:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.ProblemCategory", Me.ProblemCategory, VariantType.String, False, False)
370:                subSetUserDefinedFieldValueRDO(KBPostitem, "KB.ProblemType", Me.ProblemType, VariantType.String, False, False)
                    ' This is the only KB.* property written with a Boolean type, so
                    ' NotReadyForUse must hold a value convertible to Boolean. The others are
                    ' strings, apart from the two dates.
                    subSetUserDefinedFieldValueRDO(KBPostitem, "KB.NotReadyForUse", Me.NotReadyForUse, VariantType.Boolean, False, False)

                    'Body
380:                .HTMLBody = Me.HTMLBody
                    'Replace inline attachments in the content
                    'Switch the image path to cache folder
390:                HTMLBody_TITM = Me.HTMLBody
400:                HTMLBody_TITM = mFileHandling.ReplaceSiteAssetsImage(HTMLBody_TITM, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/SiteAssets/Lists/")
410:                HTMLBody_TITM = mFileHandling.ReplaceSharedDocumentsImage(HTMLBody_TITM, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Shared%20Documents/")

420:            End With

430:            Dim objCustomList As cSingleList = Nothing
440:            Dim blnIsLookupField As Boolean = False
450:            Dim objCustomFieldsValue As cNameValuePair
460:            Dim strTempCustomField As String = ""


470:            For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
480:                blnIsLookupField = True

490:                If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & objCustomList.ListName) = False Then
500:                    blnIsLookupField = False
510:                End If

520:                If blnIsLookupField = True Then
530:                    strTempCustomField = "CL_" & Trim(objCustomList.ListName)
540:                    If dicCustomFields.ContainsKey(Trim(strTempCustomField)) Then
                            'Add only filled in custom fields
550:                        objCustomFieldsValue = dicCustomFields.Item(Trim(strTempCustomField))
560:                        subSetUserDefinedFieldValueRDO(KBPostitem, GetTITCustomFieldName(objCustomList.ListName), CStr(objCustomFieldsValue.FieldValue), VariantType.String, False, False)
570:                    End If
580:                End If
590:            Next

                'Add custom fields
600:            Dim dtmTempDate As Date = Nothing

620:            For Each objCustomField As PeldeNor.TeamIssueTrackerHelper.cCustomField In objTeamSettings.objCustomFields.dicList.Values
630:                blnIsLookupField = True

640:                If objSelectedConfigureList.Mappings.dicList.ContainsKey("CF_" & objCustomField.Name) = False Then
650:                    blnIsLookupField = False
660:                End If

670:                If blnIsLookupField = True Then
680:                    strTempCustomField = "CF_" & objCustomField.Name
690:                    If dicCustomFields.ContainsKey(strTempCustomField) Then
                            'Add only filled in custom fields
700:                        objCustomFieldsValue = dicCustomFields.Item(strTempCustomField)
710:                        If objCustomFieldsValue Is Nothing = False Then

720:                            If objCustomField.Type = "Date/Time" Then
                                    'Last modified requires special handling and stored in SharePoint friendly format
730:                                dtmTempDate = GetCuluturedDate(CStr(objCustomFieldsValue.FieldValue))

                                    'Validate date
740:                                If IsValidDate(dtmTempDate) Then
750:                                    subSetUserDefinedFieldValueRDO(KBPostitem, GetTITCustomFieldName(objCustomField.Name), DateToString(dtmTempDate), VariantType.String, False, False)
760:                                End If

770:                            Else
                                    'Add all the remaining fields
780:                                subSetUserDefinedFieldValueRDO(KBPostitem, GetTITCustomFieldName(objCustomField.Name), CStr(objCustomFieldsValue.FieldValue), VariantType.String, False, False)
790:                            End If


800:                        End If
810:                    End If
820:                End If

830:            Next

                'Download attachments
840:            If Me.HasAttachments = True Then

850:                Dim lngPosition As Integer = 0
860:                Dim strSharePointAttachmentPath As String = ""
870:                Dim strTempFileName As String = ""

                    'Get attachments for the editing KB item
900:                Dim dicAttachmentPath As Dictionary(Of String, SharePointAttachment) = objSharePoint.GetAttachmentsFromListItem(Me.ID, True, strSharePointAttachmentPath)

910:                If dicAttachmentPath Is Nothing = False Then
920:                    If dicAttachmentPath.Count > 0 Then
                            ' Image names are matched against the class HTMLBody, not the working
                            ' copy, with a double quote appended so that only a full file name
                            ' closing an attribute counts. For example, "img1.png" matches
                            ' src="…/img1.png" but not img1.png.bak. Once the second loop adds a
                            ' plain attachment, On Error Resume Next stays in effect for the rest
                            ' of this procedure, so later errors are skipped rather than sent to
                            ' Err_Handler.
                            Dim objSharePointAttachment As SharePointAttachment
930:                        For Each objSharePointAttachment In dicAttachmentPath.Values
                                'Check if the file exists

                                'Copy file to html body, change the src.file with cache folder src file
940:                            strTempFileName = mFileHandling.fncGetFileName(objSharePointAttachment.FileLocalPath)
950:                            If My.Computer.FileSystem.FileExists(objSharePointAttachment.FileLocalPath) = True Then
960:                                lngPosition = InStr(HTMLBody, strTempFileName & Chr(34))
970:                                If lngPosition <> 0 Then
980:                                    HTMLBody_TITM = Trim(mDownloadFilesFromWWW.AppendHTMLBodyWithCIDImage(HTMLBody_TITM, strTempFileName, "cid:" & strTempFileName))
990:                                    If HTMLBody_TITM = "" Then
                                            ' If the CID rewrite returns an empty string, the
                                            ' working copy is reset to the unmodified body, which
                                            ' also discards the SiteAssets and Shared Documents
                                            ' rewrites made earlier.
                                            HTMLBody_TITM = HTMLBody
                                        End If
1000:                               End If
1010:                           End If
1020:                       Next

                            'Attach files to Outlook postitem
1030:                       KBPostitem.HTMLBody = HTMLBody_TITM


1040:                       Dim lngCount As Integer = 0
1050:                       Dim objTempItem As Object = Nothing
1060:                       Dim objAttachments As Object = Nothing

                            'Move the logic to attach inlie images via CID
1070:                       For Each objSharePointAttachment In dicAttachmentPath.Values
1080:                           strTempFileName = mFileHandling.fncGetFileName(objSharePointAttachment.FileLocalPath)
                                'Check if the file exists
1090:                           If My.Computer.FileSystem.FileExists(objSharePointAttachment.FileLocalPath) = True Then
                                    'Add this file as attachement
                                    'Except the inline image
1100:                               lngPosition = InStr(HTMLBody, strTempFileName & Chr(34))
1110:                               If lngPosition = 0 Then
1120:                                   On Error Resume Next
                                        'Create a copy of the inline image, so that the image wont broke up
                                        'CID images are only attached if they are actually in the body text!!!
1130:                                   If objAttachments Is Nothing Then
1140:                                       On Error Resume Next
1150:                                       objTempItem = KBPostitem.Attachments.Add(objSharePointAttachment.FileLocalPath)
1160:                                       objAttachments = KBPostitem.Attachments
1170:                                   Else
1180:                                       objTempItem = objAttachments.Add(objSharePointAttachment.FileLocalPath)
1190:                                   End If
1200:                                   Call ReleaseCOM(objTempItem)

1210:                                   objTempItem = Nothing
1220:                                   Err.Clear()
1230:                               Else
1240:                                   Call AttachImageWithCIDToOutlookItem(KBPostitem, objSharePointAttachment.FileLocalPath, strTempFileName)
1250:                                   lngCount = lngCount + 1
1260:                               End If
1270:                           End If
1280:                       Next

1290:                       Call ReleaseCOM(objAttachments)
1300:                       objAttachments = Nothing

1310:                       If KBPostitem.Saved = False Then
1320:                           KBPostitem.Save()
1330:                       End If

                            'Move the item back to outlook
                            'Dont move the item to communicate via MAPI to avoid attachments missing
1930:                       If lngCount > 0 Then
1940:                           Dim objNewItemParent As Object = Nothing
1950:                           objNewItemParent = mRedemption.MoveToDraftAndBackToOpenFolderRDO(KBPostitem)
1960:                           If Not objNewItemParent Is Nothing Then
1970:                               KBPostitem = objNewItemParent
1980:                           End If
1990:                           objNewItemParent = Nothing
2000:                       End If
1370:                   End If
1380:               End If


1390:           End If
1400:           KBPostitem.Save()
                ' The EntryID is read after the optional move and the final save, so it identifies
                ' the item that now exists in the folder, not the one first created.
                Dim strNewEntryID As String
1410:           strNewEntryID = ""

1420:           strNewEntryID = KBPostitem.EntryID
1430:           Call ReleaseCOM(KBPostitem)
1440:           KBPostitem = Nothing
                'Notify the user to reload the item again
1450:           Call subSendMessage(enCommands.RefreshKB & "|" & strNewEntryID & "|")
1460:       End If
1470:   End If
1540:   Exit Sub

' Reports the error under the name "cKB.FromSharePoint". The sub then ends without saving the post
' item or sending the refresh message.
Err_Handler:

1550:   Call subGlobalErrorHandler(Err, Erl, "cKB.FromSharePoint", "")

    End Sub

End Class
