' Loads one knowledge-base item from a SharePoint list into public fields and turns it into mail
' content. FromSharePointKB, GetEditedPostItemKBFromSharePoint and ExtractKBHtmlBodyFromSharePoint
' each connect in KB mode and run the same CAML equality query on ID, filling the fields that the
' other methods read. ReplacePlaceHolderVariables and SubstituteVariables swap two token families
' (TIT_… and KB_…) for those fields, so they only give useful output after a load. ReplyKBToEmail
' and InsertKBURLIntoEmail write into an outgoing mail object, either inlining the KB body with
' cid-referenced images or returning a temporary HTML file. GetEditedPostItemKBFromSharePoint
' builds a .msg file and passes its path on through subSendMessage.
Imports Microsoft.SharePoint.Client

''' <summary>
''' Holds one KB record as public fields. Every query method looks the item up by Me.ID, so ID must
''' be set first, either directly or by FromSharePointKB. Several methods also overwrite HTMLBody
''' and the sender fields as a side effect.
''' </summary>
Public Class cKB
    ''' <summary>
    ''' Zero means no item is loaded. ReplyToEmail returns Nothing without doing anything while ID
    ''' is 0.
    ''' </summary>
    Public ID As Integer = 0
    Public Subject As String
    Public ProblemCategory As String
    Public ProblemType As String
    Public HTMLBody As String
    ''' <summary>
    ''' Filled by GetEditedPostItemKBFromSharePoint and ExtractKBHtmlBodyFromSharePoint.
    ''' FromSharePointKB writes its own ByRef parameter of the same name instead, so this field
    ''' keeps its old value there.
    ''' </summary>
    Public HasAttachments As Boolean

    ''' <summary>
    ''' These four hold SharePoint's Created and Modified values converted to text, and the display
    ''' names of the Author and Editor lookups. They are converted back with CDate when written to
    ''' the .msg item.
    ''' </summary>
    Public strLocalCreatedOn As String = ""
    Public strLocalModifiedBy As String = ""
    Public strLocalAuthor As String = ""
    Public strLocalModified As String = ""

    ''' <summary>
    ''' Set by SubstituteVariables from the mail it is given, and read back by it for the
    ''' KB_SENDER_NAME and KB_SENDER_EMAIL tokens.
    ''' </summary>
    Public SenderName As String = ""
    Public SenderEmail As String = ""

    ''' <summary>
    ''' Reads the fixed system columns plus every column named in objTeamSettings.KBMapping, then
    ''' copies each mapped value into the field named by the mapping's OutlookField. It returns the
    ''' success flag from GetListItems2, which can be True even when no item has that ID. In that
    ''' case the fields stay unchanged but ID is still set to KBId. If the connection fails, Return
    ''' Nothing converts to False.
    ''' </summary>
    Public Function FromSharePointKB(KBId As Integer, Optional ByRef HasAttachments As Boolean = False) As Boolean

        ' This label is passed to subGlobalErrorHandler together with Erl(), so error reports
        ' point at the numbered line inside this function.
        Const cstrFunctionName As String = "cKB.FromSharePointKB"

10:     On Error GoTo ErrorHandler

20:     Dim lstrFields As New List(Of String)
30:     Dim voListItems As List(Of Microsoft.SharePoint.Client.ListItem) = Nothing

        ' For KBId 42 the finished query is <Query><Where><Eq><FieldRef Name="ID" /><Value
        ' Type="Counter">42</Value></Eq></Where></Query>. It matches at most one item, and only
        ' Item(0) is read.
        Dim strCamlQuery As String
60:     Dim bin32BitMode As Boolean = False
        ' objValue is assigned to String fields by implicit conversion, so a mapped column holding
        ' a non-text value becomes its string form.
        Dim objValue As Object
        Dim objMapping As cMapping
        ' blnRecordExist is filled by GetListItems2 but never checked. Whether an item was found
        ' is decided only by voListItems.Count.
        Dim blnResult As Boolean
        Dim blnRecordExist As Boolean
90:     Dim li As Microsoft.SharePoint.Client.ListItem = Nothing

        Dim objMySPConnection As cSharePointConnection = Nothing

100:    objMySPConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.KBMode, False)

        ' When no connection can be made, the function returns before any field or ID is touched.
        If objMySPConnection Is Nothing Then
            Return Nothing
        End If

        'the fields (columns) to be queried

130:    lstrFields.Add("ID")
140:    lstrFields.Add("Created")
150:    lstrFields.Add("Modified")
160:    lstrFields.Add("Author")
170:    lstrFields.Add("Editor")
180:    lstrFields.Add("Attachments")

190:    For Each objMapping In objTeamSettings.KBMapping.dicList.Values
200:        lstrFields.Add(objMapping.SharePointField)
210:    Next

        'item level query
220:    strCamlQuery = "<Query><Where><Eq>"
        'the criteria
230:    strCamlQuery = strCamlQuery & "<FieldRef Name=""ID"" />"
240:    strCamlQuery = strCamlQuery & "<Value Type=""Counter"">" & KBId & "</Value>"
        'close and finish camlquery
250:    strCamlQuery = strCamlQuery & "</Eq></Where></Query>"

260:    If objMySPConnection.ServerPath <> "" Then
270:        voListItems = objMySPConnection.GetListItems2(lstrFields, strCamlQuery, blnResult, blnRecordExist, True)
280:        If blnResult = True Then
290:            If Not voListItems Is Nothing Then
300:                If voListItems.Count > 0 Then

310:                    li = voListItems.Item(0)

330:                    Dim itemFields As Dictionary(Of String, Object) = li.FieldValues

                        '--------------------------------------------------------------------
340:                    If itemFields.Count > 0 Then

                            'these are special fields
350:                        HasAttachments = li.Item("Attachments")
360:                        strLocalCreatedOn = li.Item("Created")
370:                        strLocalModified = li.Item("Modified")
380:                        strLocalModifiedBy = (li.Item("Editor")).LookupValue
390:                        strLocalAuthor = (li.Item("Author")).LookupValue


400:                        For Each strKey As String In itemFields.Keys
410:                            For Each objMapping In objTeamSettings.KBMapping.dicList.Values
420:                                If strKey = objMapping.SharePointField Then
430:                                    objValue = itemFields.Item(strKey)

440:                                    Select Case objMapping.OutlookField
                                            ' Only these four OutlookField names are copied. A
                                            ' mapping whose OutlookField is anything else is
                                            ' matched but ignored.
                                            Case "ProblemCategory"
450:                                            ProblemCategory = objValue
460:                                        Case "ProblemType"
470:                                            ProblemType = objValue
480:                                        Case "Subject"
490:                                            Subject = objValue
500:                                        Case "HTMLBody"
510:                                            HTMLBody = objValue
520:                                    End Select
                                        ' This stops at the first mapping whose SharePointField
                                        ' equals the column key. If two mappings share a column,
                                        ' only the first one in dicList order applies.
                                        Exit For
530:                                End If
540:                            Next
550:                        Next
560:                    End If
570:                End If
580:            End If
590:        End If
600:    End If

610:    ID = KBId

620:    Return blnResult

630:    Exit Function
' After the handler runs, execution reaches End Function, and the function returns False.
ErrorHandler:
640:    subGlobalErrorHandler(Err(), Erl(), cstrFunctionName, "")
    End Function


    ''' <summary>
    ''' Replaces TIT_ tokens in strContent with this item's fields and its ticket URL, and returns
    ''' the new string. Replace is case-insensitive only if Option Compare Text is in effect, which
    ''' is not shown here, so matching is treated as exact.
    ''' </summary>
    Public Function ReplacePlaceHolderVariables(strContent As String) As String

        ' The URL comes from two steps. GetTicketURLToEmbedToMail builds it from ID and the KB
        ' list settings, and GetTicketURLForNotificationEmail then reworks it; TIT_KB_LINK and
        ' TIT_KB_URL both get that final value.
        Const cstrFunctionName As String = "cKB.ReplacePlaceHolderVariables"

10:     On Error GoTo ErrorHandler

        ' A long token must be replaced before any shorter token that is its prefix.
        ' TIT_CREATED_DATE goes before TIT_CREATED; if the order were reversed, a template
        ' containing TIT_CREATED_DATE would end up as the creation text followed by "_DATE".
        Dim strTicketURL As String

20:     strTicketURL = GetTicketURLToEmbedToMail(Me.ID, objTeamSettings.KBListSiteURL, objTeamSettings.KBListName)

30:     strTicketURL = GetTicketURLForNotificationEmail(strTicketURL, Me.ID)

        ' Each Replace scans the output of the previous one. A value inserted early, such as the
        ' body for TIT_KB_BODY, is therefore scanned again by every later token replacement.
        Dim strTemp As String
40:     strTemp = strContent

50:     strTemp = Replace(strTemp, "TIT_KB_ID", Me.ID)
60:     strTemp = Replace(strTemp, "TIT_ID", Me.ID)
70:     strTemp = Replace(strTemp, "TIT_KB_LINK", strTicketURL)
80:     strTemp = Replace(strTemp, "TIT_KB_URL", strTicketURL)
90:     strTemp = Replace(strTemp, "TIT_KB_SUBJECT", Me.Subject)
100:    strTemp = Replace(strTemp, "TIT_SUBJECT", Me.Subject)
110:    strTemp = Replace(strTemp, "TIT_KB_BODY", Me.HTMLBody)

120:    strTemp = Replace(strTemp, "TIT_KB_PROBLEM_CATEGORY", Me.ProblemCategory)
130:    strTemp = Replace(strTemp, "TIT_PROBLEM_CATEGORY", Me.ProblemCategory)
140:    strTemp = Replace(strTemp, "TIT_KB_PROBLEM_TYPE", Me.ProblemType)
150:    strTemp = Replace(strTemp, "TIT_PROBLEM_TYPE", Me.ProblemType)

180:    strTemp = Replace(strTemp, "TIT_CREATED_DATE", Me.strLocalCreatedOn)
160:    strTemp = Replace(strTemp, "TIT_KB_CREATED", Me.strLocalCreatedOn)
170:    strTemp = Replace(strTemp, "TIT_CREATED", Me.strLocalCreatedOn)

190:    strTemp = Replace(strTemp, "TIT_KB_MODIFIED", Me.strLocalModified)
200:    strTemp = Replace(strTemp, "TIT_MODIFIED", Me.strLocalModified)

210:    strTemp = Replace(strTemp, "TIT_KB_AUTHOR", Me.strLocalAuthor)
220:    strTemp = Replace(strTemp, "TIT_AUTHOR", Me.strLocalAuthor)

230:    Return strTemp

240:    Exit Function
' When an error occurs, the function returns Nothing rather than the partly replaced text.
ErrorHandler:
250:    subGlobalErrorHandler(Err(), Erl(), cstrFunctionName, "")
    End Function


    ''' <summary>
    ''' Reloads the item by Me.ID and builds a new message in a temporary .msg file through
    ''' objRdoSession. It sets the subject, user-defined KB.* fields, the body, cid-linked inline
    ''' images and plain attachments, saves the message, and then sends "3|&lt;path&gt;|" through
    ''' subSendMessage so the receiver can pick up the file.
    ''' </summary>
    Public Sub GetEditedPostItemKBFromSharePoint()

        ' Error reports from this sub use the label "cKB.FromSharePoint", not the sub's own name.
        Const cstrFunctionName As String = "cKB.FromSharePoint"

10:     On Error GoTo ErrorHandler

        ' Unlike FromSharePointKB, this sub requests only the four columns that
        ' GetSharePointFieldNameKB returns for Subject, ProblemCategory, ProblemType and HTMLBody,
        ' plus the system columns. fncNZ turns a missing or null value into a string.
        Dim strCamlQuery As String
30:     Dim voListItems As List(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        Dim blnResult As Boolean
        ' blnRecordExist is returned by GetListItems2 but never read. An empty result simply skips
        ' all the work.
        Dim blnRecordExist As Boolean
50:     Dim l_listFields As New List(Of String)
60:     Dim objValue As Object = Nothing

80:     Dim strHTMLBody As String = ""
90:     Dim strKBIDS As String = ""

        ' The path uses a random 7-character name in the temp folder and is fixed before the
        ' query. The same path is used for CreateMessageFromMsgFile and in the message sent at the
        ' end.
        Dim strTempMessage As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateRandomString(7) & ".msg"

        Dim objMySPConnection As cSharePointConnection = Nothing

100:    objMySPConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.KBMode, False)

        ' If there is no connection, the sub exits without creating a file or sending any message.
        If objMySPConnection Is Nothing Then
            Exit Sub
        End If

110:    l_listFields.Add("ID")
120:    l_listFields.Add("Attachments")
130:    l_listFields.Add("Created")
140:    l_listFields.Add("Author")
150:    l_listFields.Add("Editor")
160:    l_listFields.Add("Modified")

170:    l_listFields.Add(GetSharePointFieldNameKB("Subject"))
180:    l_listFields.Add(GetSharePointFieldNameKB("ProblemCategory"))
190:    l_listFields.Add(GetSharePointFieldNameKB("ProblemType"))
200:    l_listFields.Add(GetSharePointFieldNameKB("HTMLBody"))

        'item level query
210:    strCamlQuery = "<Query><Where><Eq>"
        'the criteria
220:    strCamlQuery = strCamlQuery & "<FieldRef Name=""ID"" />"
230:    strCamlQuery = strCamlQuery & "<Value Type=""Counter"">" & Me.ID & "</Value>"

        'close and finish camlquery
240:    strCamlQuery = strCamlQuery & "</Eq></Where></Query>"

250:    If objMySPConnection.ServerPath <> "" Then
260:        voListItems = objMySPConnection.GetListItems2(l_listFields, strCamlQuery, blnResult, blnRecordExist, True)

270:        If blnResult = True Then
280:            If Not voListItems Is Nothing Then
290:                If voListItems.Count > 0 Then
300:                    Dim vli As Microsoft.SharePoint.Client.ListItem = Nothing

310:                    vli = voListItems.Item(0)
320:                    If Not vli Is Nothing Then
330:                        Me.HasAttachments = vli.Item("Attachments")

340:                        Me.Subject = fncNZ(vli.FieldValues(GetSharePointFieldNameKB("Subject")), VariantType.String)
350:                        Me.HTMLBody = fncNZ(vli.FieldValues(GetSharePointFieldNameKB("HTMLBody")), VariantType.String)
360:                        Me.ProblemCategory = fncNZ(vli.FieldValues(GetSharePointFieldNameKB("ProblemCategory")), VariantType.String)
370:                        Me.ProblemType = fncNZ(vli.FieldValues(GetSharePointFieldNameKB("ProblemType")), VariantType.String)

                            'these are special fields
380:                        strLocalCreatedOn = vli.Item("Created")
390:                        strLocalModified = vli.Item("Modified")
400:                        strLocalModifiedBy = (vli.Item("Editor")).LookupValue
410:                        strLocalAuthor = (vli.Item("Author")).LookupValue

                            '-------------------------------------------------------------------------------
                            'saving RDO objects in iDate causes errors because RDO object fields are COM
                            'objects by default
                            'COM objects cannot be saved as DATE because an error is thrown in Save
                            'Therefore taking these COM objects as VARIANT eliminates this issue
                            '-------------------------------------------------------------------------------

                            Dim objRdOTicketsMapiItem As Object

440:                        objRdOTicketsMapiItem = objRdoSession.CreateMessageFromMsgFile(strTempMessage, TIT_KB_MESSAGE_CLASSS)

450:                        If Not objRdOTicketsMapiItem Is Nothing Then

460:                            With objRdOTicketsMapiItem
470:                                .Subject = Me.Subject

                                    'Set the user defined field for KB.ID
480:                                subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.ID", Me.ID, VariantType.String, False, False)

490:                                strKBIDS = Me.ID + 100000000L
500:                                subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.IDS", strKBIDS, VariantType.String, False, False)

510:                                subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.Author", strLocalAuthor, VariantType.String, False, False)
520:                                subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.Editor", strLocalModifiedBy, VariantType.String, False, False)

530:                                If strLocalModified <> "" Then
540:                                    subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.LastModified", CDate(strLocalModified), VariantType.Date, False, False)
550:                                End If

560:                                If strLocalCreatedOn <> "" Then
570:                                    subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.CreatedOn", CDate(strLocalCreatedOn), VariantType.Date, False, False)
580:                                End If

590:                                subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.ProblemCategory", Me.ProblemCategory, VariantType.String, False, False)
600:                                subSetUserDefinedFieldValueRDO(objRdOTicketsMapiItem, "KB.ProblemType", Me.ProblemType, VariantType.String, False, False)
610:                                .HTMLBody = Me.HTMLBody

620:                                strHTMLBody = Me.HTMLBody
630:                                strHTMLBody = ReplaceSiteAssetsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/SiteAssets/Lists/")
640:                                strHTMLBody = ReplaceSharedDocumentsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Shared%20Documents/")

650:                            End With

660:                            If HasAttachments Then
670:                                Dim intInStrPosition As Integer = 0
680:                                Dim strDummy As String = ""
690:                                Dim strFileName As String = ""
                                    'insert the pictures into the body
                                    'Also fix the cid reference to the file name and Outlook will do it in the background transparently
                                    '-------------------------------------------------------------------------------------------------
                                    Dim colAtts As Dictionary(Of String, SharePointAttachment)
                                    'there are attachments
                                    'list all the attachments to this item
720:                                colAtts = objMySPConnection.GetAttachmentsFromListItem(Me.ID, True, strDummy)

730:                                If Not colAtts Is Nothing Then
740:                                    If colAtts.Count > 0 Then
                                            ' A file counts as inline when the original body
                                            ' contains its name followed by a double quote. For
                                            ' example, src=".../chart.png" contains chart.png" and
                                            ' so is inline. The first loop rewrites those
                                            ' references to cid:chart.png. The second loop
                                            ' attaches non-inline files normally, and attaches
                                            ' inline ones with a Content-ID through
                                            ' AttachImageWithCIDToOutlookItem. Files missing from
                                            ' disk are skipped in both loops.
                                            Dim oAtt As SharePointAttachment
750:                                        For Each oAtt In colAtts.Values
760:                                            strFileName = fncGetFileName(oAtt.FileLocalPath)

770:                                            If My.Computer.FileSystem.FileExists(oAtt.FileLocalPath) Then
780:                                                intInStrPosition = InStr(Me.HTMLBody, strFileName & """")

790:                                                If intInStrPosition <> 0 Then
800:                                                    strHTMLBody = Trim(AppendHTMLBodyWithCIDImage(strHTMLBody, strFileName, "cid:" & strFileName))
810:                                                    If strHTMLBody = "" Then
                                                            ' An empty result from AppendHTMLBodyWithCIDImage
                                                            ' resets the working body to the raw Me.HTMLBody.
                                                            ' This drops the earlier SiteAssets and Shared
                                                            ' Documents rewrites and any cid changes made for
                                                            ' previous files.
                                                            strHTMLBody = Me.HTMLBody
                                                        End If
820:                                                End If
830:                                            End If
840:                                        Next

850:                                        objRdOTicketsMapiItem.HTMLBody = strHTMLBody

                                            'these are new attachments and have to be added to the notes item as attachments
                                            '-------------------------------------------------------------------------------
860:                                        Dim colAttachmentsCurrentItem As Integer = 0

870:                                        Dim objMailItemAttach As Object = Nothing
880:                                        Dim objCurrentAttach As Object = Nothing

890:                                        For Each oAtt In colAtts.Values
900:                                            strFileName = fncGetFileName(oAtt.FileLocalPath)

910:                                            If My.Computer.FileSystem.FileExists(oAtt.FileLocalPath) Then
920:                                                intInStrPosition = InStr(Me.HTMLBody, strFileName & """")

930:                                                If intInStrPosition = 0 Then 'this file is not an inline item. It's an attachment
940:                                                    On Error Resume Next
950:                                                    If objCurrentAttach Is Nothing Then
960:                                                        On Error Resume Next

970:                                                        objMailItemAttach = objRdOTicketsMapiItem.Attachments.Add(oAtt.FileLocalPath)

980:                                                        objCurrentAttach = objRdOTicketsMapiItem.Attachments
990:                                                    Else
1000:                                                       objMailItemAttach = objCurrentAttach.Add(oAtt.FileLocalPath)
1010:                                                   End If

1020:                                                   Call ReleaseCOM(objMailItemAttach)
1030:                                                   objMailItemAttach = Nothing

1040:                                                   Err.Clear()
1050:                                               Else
1060:                                                   AttachImageWithCIDToOutlookItem(objRdOTicketsMapiItem, oAtt.FileLocalPath, strFileName)

1070:                                                   colAttachmentsCurrentItem += 1
1080:                                               End If
1090:                                           End If
1100:                                       Next

1110:                                       Call ReleaseCOM(objCurrentAttach)
1120:                                       objCurrentAttach = Nothing

1130:                                       If objRdOTicketsMapiItem.Saved = False Then
1140:                                           objRdOTicketsMapiItem.Save()
1150:                                       End If
1190:                                   End If
1200:                               End If
1210:                           End If

1220:                           objRdOTicketsMapiItem.Save()

1250:                           Call ReleaseCOM(objRdOTicketsMapiItem)
1260:                           objRdOTicketsMapiItem = Nothing

1270:                           subSendMessage(CStr(3) & "|" & strTempMessage & "|")

1280:                       End If
1290:                   End If
1300:               End If
1310:           End If
1320:       End If
1330:   End If

1340:   voListItems = Nothing
1350:   l_listFields = Nothing

1360:   Exit Sub
' Once label 940 has run On Error Resume Next, later errors in this sub are skipped and no longer
' reach this handler.
ErrorHandler:
1370:   subGlobalErrorHandler(Err(), Erl(), cstrFunctionName, "")
    End Sub

    ''' <summary>
    ''' This is a lighter version of the load that fetches only the ID, the attachments flag and the
    ''' body column. It refreshes Me.HasAttachments and Me.HTMLBody for ReplyKBToEmail and
    ''' GetPreviewHTML without touching the other fields.
    ''' </summary>
    Public Sub ExtractKBHtmlBodyFromSharePoint()

        Const cstrFunctionName As String = "cKB.ExtractKBHtmlBodyFromSharePoint"

10:     On Error GoTo ErrorHandler

        Dim strCamlQuery As String
30:     Dim voListItems As List(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        ' The flag names differ from the other loaders, but the meaning is the same: flgResult
        ' gates the work, and flgRecordExist is not used.
        Dim flgResult As Boolean
        Dim flgRecordExist As Boolean
50:     Dim l_listFields As New List(Of String)

        Dim objMySPConnection As cSharePointConnection = Nothing

80:     objMySPConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.KBMode, False)

        ' Without a connection the sub exits, and HasAttachments and HTMLBody keep whatever values
        ' they had before.
        If objMySPConnection Is Nothing Then
            Exit Sub
        End If

90:     l_listFields.Add("ID")
100:    l_listFields.Add("Attachments")
110:    l_listFields.Add(GetSharePointFieldNameKB("HTMLBody"))

        'item level query
120:    strCamlQuery = "<Query><Where><Eq>"
        'the criteria
130:    strCamlQuery = strCamlQuery & "<FieldRef Name=""ID"" />"
140:    strCamlQuery = strCamlQuery & "<Value Type=""Counter"">" & Me.ID & "</Value>"

        'close and finish camlquery
150:    strCamlQuery = strCamlQuery & "</Eq></Where></Query>"

160:    If objMySPConnection.ServerPath <> "" Then
170:        voListItems = objMySPConnection.GetListItems2(l_listFields, strCamlQuery, flgResult, flgRecordExist, True)

180:        If flgResult = True Then
190:            If Not voListItems Is Nothing Then
200:                If voListItems.Count > 0 Then
210:                    Dim existingItem As Microsoft.SharePoint.Client.ListItem = Nothing

220:                    existingItem = voListItems.Item(0)

230:                    If Not existingItem Is Nothing Then
240:                        Me.HasAttachments = existingItem.Item("Attachments")

250:                        Me.HTMLBody = fncNZ(existingItem.FieldValues(GetSharePointFieldNameKB("HTMLBody")), VariantType.String)

270:                    End If
280:                End If
290:            End If
300:        End If
310:    End If

330:    Exit Sub
' Errors are logged only, and the fields keep any values already assigned.
ErrorHandler:
340:    subGlobalErrorHandler(Err(), Erl(), cstrFunctionName, "")
    End Sub

    '''' <summary>
    '''' Right now, this function is just a coat of paint
    '''' </summary>
    Public Function ReplyKBToEmail(ouiOutGoingEmail As Object, strCaseID As String, intEmbedOption As Integer, Optional objMail As Object = Nothing, Optional ByRef HasEmbeddedAttachments As Boolean = False) As Object

        ' Refreshes the body and attachment flag from SharePoint, then delegates to ReplyToEmail.
        ' The result is either the mail object (embed option 2) or the path of a temporary HTML
        ' file. HasEmbeddedAttachments receives the item's HasAttachments flag, not a count of
        ' images actually embedded.
        Const cstrFunctionName As String = "ReplyKBToEmail"

10:     On Error GoTo ErrorHandler

20:     Dim strFileToReturn As Object = Nothing

30:     Me.ExtractKBHtmlBodyFromSharePoint()

40:     strFileToReturn = Me.ReplyToEmail(ouiOutGoingEmail, intEmbedOption, objMail, Me.HasAttachments)

50:     HasEmbeddedAttachments = Me.HasAttachments

60:     Return strFileToReturn

70:     Exit Function
' On error the function returns Nothing, so callers must handle a missing result.
ErrorHandler:
80:     subGlobalErrorHandler(Err(), Erl(), cstrFunctionName, "")
    End Function

    ''' <summary>
    ''' Builds HTML for displaying the item. It reloads the body, lets DownloadImagesFromListItem
    ''' rewrite image references when the item has attachments, then applies the SiteAssets and
    ''' Shared Documents URL rewrites against the KB site URL.
    ''' </summary>
    Public Function GetPreviewHTML() As String
        Const cstrFunctionName As String = "GetPreviewHTML"

10:     On Error GoTo ErrorHandler

20:     ExtractKBHtmlBodyFromSharePoint()

        Dim strHTMLBody As String
        ' A second connection is opened here only when there are attachments to download. Without
        ' a connection the body is still returned, with only the URL rewrites applied.
        Dim objMySPConnection As cSharePointConnection = Nothing

30:     strHTMLBody = Me.HTMLBody

40:     If Me.HasAttachments Then
60:         objMySPConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.KBMode, False)

70:         If Not objMySPConnection Is Nothing Then
80:             strHTMLBody = objMySPConnection.DownloadImagesFromListItem(Me.ID, strHTMLBody, Nothing, Nothing, True)
90:         End If
100:    End If

110:    strHTMLBody = ReplaceSiteAssetsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/SiteAssets/Lists/")
120:    strHTMLBody = ReplaceSharedDocumentsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Shared%20Documents/")

130:    Return strHTMLBody

140:    Exit Function
' On error the function returns Nothing instead of partial HTML.
ErrorHandler:
150:    subGlobalErrorHandler(Err(), Erl(), cstrFunctionName, "")
    End Function

    ''' <summary>
    ''' With EmbedOption 2, it attaches inline images with Content-IDs, puts the processed KB body
    ''' (or the TemplateInline template) above the existing text of ouiOutGoingEmail, and returns
    ''' the mail object. With any other option, it adds the TemplateFile text to the mail if a
    ''' template is used, and returns the path of a temporary .htm file that holds the body with
    ''' image src pointing to local files.
    ''' </summary>
    Private Function ReplyToEmail(ByRef ouiOutGoingEmail As Object, EmbedOption As Integer, objMail As Object, HasAttachments As Boolean) As Object

10:     On Error GoTo ErrorHandler

30:     Dim strFileToReturn As Object = Nothing

20:     If Me.ID = 0 Then
            ' Returns Nothing while no item is loaded.
            Exit Function
        End If

        Dim strTempFileLocationOnDisk As String
        Dim strFileName As String
        ' The inline test looks up each file name followed by a double quote in the unmodified
        ' Me.HTMLBody, not in the working copy. Rewrites made for earlier files therefore do not
        ' affect later lookups.
        Dim intInStrPosition As Integer


        ' This is a working copy. Me.HTMLBody is overwritten later only when the inline template
        ' is used, so that SubstituteVariables can insert the processed body through KB_BODY.
        Dim strBodyToReply As String
70:     strBodyToReply = Me.HTMLBody

        Dim oAtt As SharePointAttachment
        ' The EntryID read comes after the save that is needed for it to exist, but the value is
        ' not used further in this function.
        Dim strEntryID As String
90:     Dim strTempLocalFile As String = ""

        Dim colAtts As Dictionary(Of String, SharePointAttachment)

        Dim objCaseSharePointConnection As cSharePointConnection = Nothing

130:    If HasAttachments = True Then
140:        objCaseSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.KBMode, False)
            ' Attachments are downloaded to local files. Those not referenced in the body are
            ' added as ordinary attachments for both embed options; referenced ones are either
            ' cid-attached (option 2) or pointed to by their local path.
            If Not objCaseSharePointConnection Is Nothing Then
150:            colAtts = objCaseSharePointConnection.GetAttachmentsFromListItem(ID, True, strTempLocalFile)
160:            If colAtts.Count > 0 Then
170:                For Each oAtt In colAtts.Values
180:                    strTempLocalFile = oAtt.FileLocalPath
190:                    strFileName = fncGetFileName(strTempLocalFile)

200:                    If My.Computer.FileSystem.FileExists(strTempLocalFile) Then
210:                        intInStrPosition = InStr(Me.HTMLBody, strFileName & """")

220:                        If intInStrPosition = 0 Then
                                'this file doesn't exist in the body as an embedded image
230:                            ouiOutGoingEmail.Attachments.Add(strTempLocalFile)
240:                        Else
                                'this file exists in the body as an embedded image. Change the targets
250:                            If EmbedOption = 2 Then
260:                                On Error Resume Next

270:                                ouiOutGoingEmail.Save()
280:                                Err.Clear()

290:                                strEntryID = ouiOutGoingEmail.EntryID()

300:                                AttachImageWithCIDToOutlookItem(ouiOutGoingEmail, strTempLocalFile, strFileName)

310:                                strBodyToReply = Trim(AppendHTMLBodyWithCIDImage(strBodyToReply, strFileName, "cid:" & strFileName))

320:                                If strBodyToReply = "" Then
                                        'something went wrong with the processing, don't lose the images
                                        strBodyToReply = Me.HTMLBody
                                    End If
330:                            Else
340:                                strBodyToReply = Trim(AppendHTMLBodyWithCIDImage(strBodyToReply, strFileName, strTempLocalFile))
350:                            End If
360:                        End If
370:                    End If
380:                Next
390:            End If
            End If
400:    End If

        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        'patching in the response-ticket for the outgoing reply item as the last item at the top of the email
        Dim strTemplate As String = ""
        ' The existing text is read after attachments are added, so the quoted reply already in
        ' the mail stays below the inserted KB content, separated by two line breaks.
        Dim strExistingText As String

420:    If EmbedOption = 2 Then
            'take the template. appends the htmlbody at the beginning
430:        strTemplate = objTeamSettings.ReplyTemplates.GetValue("TemplateInline")

440:        strExistingText = ouiOutGoingEmail.HTMLBody()


450:        strBodyToReply = FixOrphanedImageLink(strBodyToReply, fncClearEndSlash(GetSiteURLLeftOfFirstSlash(objTeamSettings.KBListSiteURL)) & "/")

460:        If objTeamSettings.intUseReplyTemplate Then
470:            If strTemplate <> "" Then
480:                Me.HTMLBody = strBodyToReply
490:                strBodyToReply = SubstituteVariables(strTemplate, objMail)
500:            End If
510:        End If

520:        ouiOutGoingEmail.HTMLBody = strBodyToReply & "<br><br>" & strExistingText

530:    Else
540:        If objTeamSettings.intUseReplyTemplate Then
550:            strTemplate = objTeamSettings.ReplyTemplates.GetValue("TemplateFile")
560:            If strTemplate <> "" Then
570:                strTemplate = SubstituteVariables(strTemplate, objMail)

580:                ouiOutGoingEmail.Save() ' REQUIRED for InsertTemplate to work
590:                strExistingText = ouiOutGoingEmail.HTMLBody()
600:                ouiOutGoingEmail.HTMLBody = strTemplate & "<br><br>" & strExistingText
610:            End If
                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
620:        End If
630:    End If

640:    On Error Resume Next
650:    ouiOutGoingEmail.Save()

660:    Err.Clear()

670:    If EmbedOption = 2 Then
680:        strFileToReturn = ouiOutGoingEmail
690:    Else
            ' The file name is random, and any existing file with that name is deleted first.
            ' Errors while deleting are ignored, and normal error handling resumes before the file
            ' is written.
            Dim strTempHTMLFileName As String
700:        strTempHTMLFileName = fncClearEndSlash(GetWindowsTempFolder()) & "\" & GenerateRandomString(7) & ".htm"

710:        On Error Resume Next

720:        If My.Computer.FileSystem.FileExists(strTempHTMLFileName) Then
                ' If the body has neither <html nor <body, the code wraps it in a minimal document
                ' so it is written as a full HTML file. A body that already has one of them is
                ' written unchanged.
                My.Computer.FileSystem.DeleteFile(strTempHTMLFileName)
            End If

730:        Err.Clear()

740:        On Error GoTo ErrorHandler

750:        strBodyToReply = ReplaceSiteAssetsImage(strBodyToReply, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/SiteAssets/Lists/")
760:        strBodyToReply = ReplaceSharedDocumentsImage(strBodyToReply, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Shared%20Documents/")

            'Add the <head> element
            '------------------------------------------------------------
770:        If InStr(LCase(strBodyToReply), "<html") = 0 And InStr(LCase(strBodyToReply), "<body") = 0 Then
780:            strBodyToReply = "<html><head><title>something</title></head><body>" & strBodyToReply & "</body></html>"
790:        End If

800:        My.Computer.FileSystem.WriteAllText(strTempHTMLFileName, strBodyToReply, False)
810:        If My.Computer.FileSystem.FileExists(strTempHTMLFileName) Then
820:            strFileToReturn = strTempHTMLFileName
830:        End If
840:    End If

850:    Return strFileToReturn

860:    Exit Function
' Errors are reported as "KBData.ReplyToEmail", and the function then returns Nothing.
ErrorHandler:
870:    subGlobalErrorHandler(Err(), Erl(), "KBData.ReplyToEmail", "")
    End Function

    ''' <summary>
    ''' Puts a bold link to the item's display form above the existing body of ouiOutGoingEmail and
    ''' returns the same object. When a TemplateURL template is in use, the template replaces the
    ''' link, with KB_BODY inside it resolving to the link because Me.HTMLBody is set to it first.
    ''' This overwrites the loaded body.
    ''' </summary>
    Public Function InsertKBURLIntoEmail(strCaseID As String, ByRef ouiOutGoingEmail As Object, Optional blnTakeToAddress As Boolean = False) As Object

10:     On Error GoTo ErrorHandler

        Dim strOldText As String

30:     Dim strTemplate As String = ""

        ' For strCaseID "17" and subject "Printer offline", the link is <a
        ' href='<site>/Lists/<name>/DispForm.aspx?id=17'><b>KB #17 - Printer offline</b></a>, with
        ' two <br> tags in front.
        Dim strKBURL As String
        Dim strLinkText As String
        ' The list's URL name is read from a registry setting keyed by the site URL, "/" and the
        ' list name. If that setting is empty, the name is taken from
        ' FilterOutSymbolsFromListName.
        Dim strTempKBName As String

50:     strTempKBName = Trim(ReadSettingFromRegistry("", objTeamSettings.KBListSiteURL & "/" & objTeamSettings.KBListName, ""))
60:     If strTempKBName = "" Then strTempKBName = FilterOutSymbolsFromListName(objTeamSettings.KBListName)

70:     strKBURL = fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Lists/" & strTempKBName & "/DispForm.aspx?id=" & strCaseID

80:     strLinkText = "<br><br><a href='" & strKBURL & "'><b>" & "KB #" & strCaseID & " - " & Me.Subject & "</b></a>"

90:     If objTeamSettings.intUseReplyTemplate Then
100:        strTemplate = objTeamSettings.ReplyTemplates.GetValue("TemplateURL")
110:        If strTemplate <> "" Then
120:            Me.HTMLBody = strLinkText
130:            strLinkText = SubstituteVariables(strTemplate, ouiOutGoingEmail, blnTakeToAddress)
140:        End If
150:    End If

160:    On Error Resume Next
170:    ouiOutGoingEmail.Save()
180:    Err.Clear()

190:    On Error GoTo ErrorHandler

200:    strOldText = ouiOutGoingEmail.HTMLBody()

210:    ouiOutGoingEmail.HTMLBody = strLinkText & "<br><br>" & strOldText

220:    Return ouiOutGoingEmail


230:    Exit Function
' This handler also runs when reading or setting HTMLBody fails. In that case the function returns
' Nothing rather than the mail object.
ErrorHandler:
240:    subGlobalErrorHandler(Err(), Erl(), "KB.InsertKBURLIntoEmail", "")
    End Function
    ''' <summary>
    ''' Adds strFilePath as an attachment to the item wrapped by GetSafeObject, and tags it with
    ''' MIME type image/jpeg and a Content-ID equal to strFileName. An HTML reference such as
    ''' cid:chart.png then resolves to that attachment. The item is saved afterwards.
    ''' </summary>
    Private Function AttachImageWithCIDToOutlookItemKB(ByRef ouiItem As Object, strFilePath As String, strFileName As String) As String
        ' The error label says CaseData even though the method is in this class.
        Const cstrFunctionName As String = "CaseData.AttachImageWithCIDToOutlookItemKB"

10:     Dim udtMapiItem As Object = Nothing
20:     Dim objCDO As Object = Nothing


30:     Dim strFName As String = strFileName

40:     On Error GoTo ErrorHandler

50:     udtMapiItem = GetSafeObject(ouiItem)
60:     If udtMapiItem Is Nothing Then Exit Function
70:     On Error GoTo ErrorHandler
80:     objCDO = udtMapiItem.Attachments.Add(strFilePath)

90:     If Not objCDO Is Nothing Then
100:        objCDO.Fields(&H370E001E) = "image/jpeg" 'PR_ATTACH_MIME_TAG
110:        objCDO.Fields(&H3712001E) = strFName 'PR_ATTACH_CONTENT_ID
120:    End If

130:    udtMapiItem.save()

200:    ReleaseCOM(objCDO)
210:    objCDO = Nothing

150:    udtMapiItem = Nothing

160:    Exit Function
' Errors are logged, and the function returns Nothing, as it also does on success because no value
' is ever assigned.
ErrorHandler:
170:    subGlobalErrorHandler(Err(), Erl(), cstrFunctionName, "")
    End Function


    ''' <summary>
    ''' Returns the year, month, day, 24-hour hour and minute of dt, separated by tabs and without
    ''' zero padding. A time of 9:05 on day 3 of month 7 gives the year, then 7, 3, 9 and 5.
    ''' </summary>
    Public Function DateToString(dt As Date) As String
1:      On Error GoTo ErrorHandler

2:      DateToString = DatePart("yyyy", dt) & vbTab & DatePart("m", dt) & vbTab & DatePart("d", dt) & vbTab & DatePart("h", dt) & vbTab & DatePart("n", dt)

3:      Exit Function
ErrorHandler:
4:      subGlobalErrorHandler(Err(), Erl(), "mMain.DateToString", "")
    End Function

    ''' <summary>
    ''' Replaces KB_ tokens in a reply template with this item's fields, the sender and subject of
    ''' objMail, the current time and a linked display-form URL. With blnTakeToAddress, the mail is
    ''' saved and its To line goes into SenderName, while SenderEmail keeps its previous value.
    ''' Otherwise the sender's SMTPAddress is used, falling back to Address when that is empty or
    ''' raises an error.
    ''' </summary>
    Private Function SubstituteVariables(strBody As String, objMail As Object, Optional blnTakeToAddress As Boolean = False) As String

10:     On Error GoTo ErrorHandler

        ' Once objMail is given, On Error Resume Next stays in effect for the rest of this
        ' function, so later failures are skipped rather than logged.
        Dim strTemp As String

20:     strTemp = strBody
        Dim strURL As String
        ' The URL uses the same registry-or-filtered list name as InsertKBURLIntoEmail. Spaces are
        ' then encoded, so a list named "Team KB" becomes Team%20KB in the link.
        Dim strTempKBName As String

60:     Dim strEmailSubject As String = ""

70:     Dim objSender As Object = Nothing

80:     If Not objMail Is Nothing Then
90:         On Error Resume Next
100:        If blnTakeToAddress = False Then
110:            objSender = objMail.Sender
120:        Else
130:            On Error Resume Next
140:            objMail.Save()
150:            Err.Clear()
160:            Me.SenderName = objMail.To
170:        End If

180:        If Not objSender Is Nothing Then
190:            On Error Resume Next
200:            Me.SenderEmail = objSender.SMTPAddress
210:            If Err.Number <> 0 Or Me.SenderEmail = "" Then
220:                Me.SenderEmail = objSender.Address
230:                Err.Clear()
240:            End If
250:            Me.SenderName = objSender.Name
260:        End If

270:        strEmailSubject = objMail.Subject
280:    End If

290:    If strEmailSubject = "" Then
            ' KB_EMAIL_SUBJECT falls back to the KB subject when there is no mail or the mail's
            ' subject is empty.
            strEmailSubject = Me.Subject
        End If

300:    strTempKBName = Trim(ReadSettingFromRegistry("", objTeamSettings.KBListSiteURL & "/" & objTeamSettings.KBListName, ""))
310:    If strTempKBName = "" Then strTempKBName = FilterOutSymbolsFromListName(objTeamSettings.KBListName)

320:    strURL = objTeamSettings.KBListSiteURL & "/Lists/" & strTempKBName & "/DispForm.aspx?ID=" & Me.ID
330:    strURL = Replace(strURL, " ", "%20")

340:    strTemp = Replace(strTemp, "KB_ID", Me.ID)
350:    strTemp = Replace(strTemp, "KB_PROBLEM_CATEGORY", Me.ProblemCategory)
360:    strTemp = Replace(strTemp, "KB_PROBLEM_TYPE", Me.ProblemType)
370:    strTemp = Replace(strTemp, "KB_SUBJECT", Me.Subject)
380:    strTemp = Replace(strTemp, "KB_BODY", Me.HTMLBody)

390:    strTemp = Replace(strTemp, "KB_NOW", Now)
400:    strTemp = Replace(strTemp, "KB_SENDER_NAME", Me.SenderName)
410:    strTemp = Replace(strTemp, "KB_SENDER_EMAIL", Me.SenderEmail)
420:    strTemp = Replace(strTemp, "KB_EMAIL_SUBJECT", strEmailSubject)

430:    strTemp = Replace(strTemp, "KB_URL", "<a href='" & strURL & "'>" & strURL & "</a>")

440:    Return strTemp
450:    Exit Function

' Errors are reported as "KBData.SubstituteVariables", and the function then returns Nothing.
ErrorHandler:
460:    subGlobalErrorHandler(Err(), Erl(), "KBData.SubstituteVariables", "")
    End Function

End Class
