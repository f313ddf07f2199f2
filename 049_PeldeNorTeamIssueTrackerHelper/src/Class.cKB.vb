' Represents one knowledge base article read from a SharePoint list and turns it into Outlook
' content. Three loaders fill the public members from the list item: FromSharePointKB,
' GetEditedPostItemKBFromSharePoint and ExtractKBHtmlBodyFromSharePoint. Each one queries by item
' ID with the same CAML equality filter. The output methods only read those members, so a loader
' must run before placeholders are replaced or a template is filled; ReplyKBToEmail and
' GetPreviewHTML reload the body themselves. The reply and post-item paths download the item's
' attachments and then either attach each file, embed it by content ID or point the body at the
' local file, depending on whether the body references it. Templates go through
' SubstituteVariables, so callers that overwrite HTMLBody just before calling it decide what the
' body token expands to. Every method routes errors to the shared global handler and then ends.
Imports Microsoft.Office.Interop

''' <summary>
''' Class to hold data for a knowledge base article
''' </summary>
Public Class cKB
    '********************************************************************************************
    ' Properties
    '********************************************************************************************
    Public ID As Integer = 0

    ''' <summary>
    ''' These four members are the article values the placeholder and template replacements insert.
    ''' FromSharePointKB fills them only through mapping entries whose Outlook field name matches
    ''' exactly. The other loaders read them through the KB field-name lookup.
    ''' </summary>
    Public Subject As String
    Public ProblemCategory As String
    Public ProblemType As String
    Public HTMLBody As String
    ''' <summary>
    ''' Set from the item's Attachments column by GetEditedPostItemKBFromSharePoint and
    ''' ExtractKBHtmlBodyFromSharePoint. FromSharePointKB hands that flag back through its own
    ''' parameter instead and leaves this field as it was.
    ''' </summary>
    Public HasAttachments As Boolean

    ''' <summary>
    ''' Creation time, modification time, editor and author as read from the list. The two times are
    ''' later converted with CDate when written to the post item, so they must stay parseable or
    ''' empty.
    ''' </summary>
    Public strLocalCreatedOn As String = ""
    Public strLocalModifiedBy As String = ""
    Public strLocalAuthor As String = ""
    Public strLocalModified As String = ""

    '********************************************************************************************
    '
    ' Procedure:        "cKB.FromSharePointKB"
    ' Description:      Return Class Object from SharePoint Team Issue Tracker KB
    ' Parameters:       KBId (Integer) - KB Id
    ' Returns:          True if operation is successful
    '
    '********************************************************************************************
    Public Function FromSharePointKB(ByVal KBId As Integer, Optional ByRef HasAttachments As Boolean = False) As Boolean
        ' Any failure jumps to the handler and skips the ID assignment at the end, so ID keeps its
        ' previous value and the result is whatever the success flag held at that point.
        On Error GoTo ErrorHandler
        Dim lstrKBColumns As New List(Of String)
        Dim items As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        Dim strCAML As String
        Dim vntValue As Object
        Dim objMapping As cMapping
        Dim liOutlookItem As Microsoft.SharePoint.Client.ListItem = Nothing
        ' Build selected fields

        ConnectToSharePointListCommonCode(OperationMode.KBMode)

        ' Add basic fields
        lstrKBColumns.Add("ID")
        ' System columns are requested together with the mapped ones because Created, Modified,
        ' Editor, Author and Attachments are read by name below.
        lstrKBColumns.Add("Created")
        lstrKBColumns.Add("Modified")
        lstrKBColumns.Add("Author")
        lstrKBColumns.Add("Editor")
        lstrKBColumns.Add("Attachments")
        ' Every mapped SharePoint column is added, so the query returns whatever the team settings
        ' map, not only the four fields this class keeps.
        For Each objMapping In objTeamSettings.KBMapping.dicList.Values
            lstrKBColumns.Add(objMapping.SharePointField)
        Next
        ' CAML equality filter on the Counter-typed ID column. A list item ID is unique, so at
        ' most one item comes back; for KBId 7 the value element reads 7.
        strCAML = "<Query><Where><Eq>"
        strCAML &= "<FieldRef Name=""ID"" />"
        strCAML &= "<Value Type=""Counter"">" & KBId & "</Value>"
        strCAML &= "</Eq></Where></Query>"

        ' Without a server path nothing is fetched and the function returns False, yet ID is still
        ' set at the end.
        If objSharePoint.ServerPath <> "" Then
            ' The function's own return variable is passed as the success flag, so whatever
            ' GetListItems reports becomes the result of FromSharePointKB.
            items = objSharePoint.GetListItems(lstrKBColumns, strCAML, FromSharePointKB)
            If FromSharePointKB = True Then
                If items IsNot Nothing Then
                    If items.Count > 0 Then
                        liOutlookItem = items(0)
                        With liOutlookItem
                            Dim fieldValues As Dictionary(Of String, Object) = .FieldValues
                            ' An item with no field values leaves every member untouched but still
                            ' counts as success.
                            If fieldValues.Count > 0 Then
                                ' Inside this function this name refers to the ByRef parameter, so
                                ' the flag goes to the caller's variable and the field of the same
                                ' name is not changed.
                                HasAttachments = .Item("Attachments")
                                Me.strLocalCreatedOn = .Item("Created")
                                Me.strLocalModified = .Item("Modified")
                                ' Editor and Author are lookup columns, and only their display
                                ' values are kept.
                                Me.strLocalModifiedBy = .Item("Editor").LookupValue
                                Me.strLocalAuthor = .Item("Author").LookupValue

                                ' Each returned column is matched against all mappings. The system
                                ' columns match none unless a mapping names them.
                                For Each strFieldName In fieldValues.Keys
                                    For Each objMapping In objTeamSettings.KBMapping.dicList.Values
                                        ' All mapped fields
                                        If strFieldName = objMapping.SharePointField Then
                                            vntValue = fieldValues(strFieldName)
                                            With objMapping
                                                ' Only the four Outlook field names below are
                                                ' copied. Mappings to any other Outlook field are
                                                ' read and then discarded.
                                                Select Case objMapping.OutlookField
                                                    Case "ProblemCategory"
                                                        Me.ProblemCategory = vntValue
                                                    Case "ProblemType"
                                                        Me.ProblemType = vntValue
                                                    Case "Subject"
                                                        Me.Subject = vntValue
                                                    Case "HTMLBody"
                                                        Me.HTMLBody = vntValue

                                                End Select
                                            End With
                                            ' Stops at the first mapping for this column, so if
                                            ' two mappings share a SharePoint column only the
                                            ' first in dictionary order is applied.
                                            Exit For
                                        End If


                                    Next
                                Next

                            End If
                        End With
                    End If
                End If
            End If
        End If
        ' Set after the query whether or not an item was found, so a missing KB still leaves the
        ' object carrying the requested ID.
        Me.ID = KBId
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "cKB.FromSharePointKB", "")

    End Function

    '********************************************************************************************
    '
    ' Procedure:        "cKB.ReplacePlaceHolderVariables"
    ' Description:      Replace Place Holder variables with actual value. 
    ' Parameters:       strContent        string containing the Case Place Holder variables
    ' Returns:          String with replaced values
    '
    '********************************************************************************************
    Public Function ReplacePlaceHolderVariables(ByVal strContent As String) As String
        ' On error the function reports it and returns Nothing rather than partly replaced text.
        On Error GoTo ErrorHandler
        Dim strHTML As String
        Dim strURL As String
        ' The link is built from the KB list's site and name, then passed through the
        ' notification-email URL helper together with the ID.
        strURL = GetTicketURLToEmbedToMail(Me.ID, objTeamSettings.KBListSiteURL, objTeamSettings.KBListName)
        strURL = GetTicketURLForNotificationEmail(strURL, Me.ID)

        strHTML = strContent
        ' Most values have a TIT_KB_ form and a shorter TIT_ form, and both are replaced so
        ' templates written either way are filled.
        strHTML = Replace(strHTML, "TIT_KB_ID", Me.ID)
        strHTML = Replace(strHTML, "TIT_ID", Me.ID)

        strHTML = Replace(strHTML, "TIT_KB_LINK", strURL)
        strHTML = Replace(strHTML, "TIT_KB_URL", strURL)

        strHTML = Replace(strHTML, "TIT_KB_SUBJECT", Me.Subject)
        strHTML = Replace(strHTML, "TIT_SUBJECT", Me.Subject)

        ' The body is inserted before the remaining tokens are processed, so any of those tokens
        ' that appear inside the article body are replaced as well.
        strHTML = Replace(strHTML, "TIT_KB_BODY", Me.HTMLBody)

        strHTML = Replace(strHTML, "TIT_KB_PROBLEM_CATEGORY", Me.ProblemCategory)
        strHTML = Replace(strHTML, "TIT_PROBLEM_CATEGORY", Me.ProblemCategory)

        strHTML = Replace(strHTML, "TIT_KB_PROBLEM_TYPE", Me.ProblemType)
        strHTML = Replace(strHTML, "TIT_PROBLEM_TYPE", Me.ProblemType)

        ' TIT_CREATED_DATE must be replaced before TIT_CREATED. In the other order the token
        ' TIT_CREATED_DATE would become the creation value followed by the leftover text _DATE.
        strHTML = Replace(strHTML, "TIT_CREATED_DATE", Me.strLocalCreatedOn)
        strHTML = Replace(strHTML, "TIT_KB_CREATED", Me.strLocalCreatedOn)
        strHTML = Replace(strHTML, "TIT_CREATED", Me.strLocalCreatedOn)

        strHTML = Replace(strHTML, "TIT_KB_MODIFIED", Me.strLocalModified)
        strHTML = Replace(strHTML, "TIT_MODIFIED", Me.strLocalModified)

        strHTML = Replace(strHTML, "TIT_KB_AUTHOR", Me.strLocalAuthor)
        strHTML = Replace(strHTML, "TIT_AUTHOR", Me.strLocalAuthor)

        Return strHTML
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "cKB.ReplacePlaceHolderVariables", "")
    End Function

    '********************************************************************************************
    '
    ' Procedure:        "cKB.GetEditedPostItemKBFromSharePoint"
    ' Description:      Update current kB from SharePoint
    '
    '********************************************************************************************
    Public Sub GetEditedPostItemKBFromSharePoint()
        ' ID must already hold the KB to open, since it is the only input to the query.
        On Error GoTo ErrorHandler
        Dim strCAML As String
        Dim items As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        Dim fRetVal As Boolean
        Dim lstrColumns As New List(Of String)
        Dim objPostItem As Outlook.PostItem = Nothing
        Dim objProperties As Outlook.UserProperties = Nothing
        Dim strHTMLBody As String = ""
        Dim strNewIDS As String = ""
        ConnectToSharePointListCommonCode(OperationMode.KBMode)
        lstrColumns.Add("ID")
        lstrColumns.Add("Attachments")
        lstrColumns.Add("Created")
        lstrColumns.Add("Author")
        lstrColumns.Add("Editor")
        lstrColumns.Add("Modified")

        ' Only the four Outlook fields are requested, each translated to its SharePoint column
        ' name through the KB mapping.
        lstrColumns.Add(GetSharePointFieldNameKB("Subject"))
        lstrColumns.Add(GetSharePointFieldNameKB("ProblemCategory"))
        lstrColumns.Add(GetSharePointFieldNameKB("ProblemType"))
        lstrColumns.Add(GetSharePointFieldNameKB("HTMLBody"))


        strCAML = "<Query><Where><Eq>"
        strCAML &= "<FieldRef Name=""ID"" />"
        strCAML &= "<Value Type=""Counter"">" & Me.ID & "</Value>"
        strCAML &= "</Eq></Where></Query>"
        If objSharePoint.ServerPath <> "" Then

            items = objSharePoint.GetListItems(lstrColumns, strCAML, fRetVal)
            If fRetVal = True Then
                If items IsNot Nothing Then
                    If items.Count > 0 Then
                        Dim liOutlookItem As Microsoft.SharePoint.Client.ListItem = Nothing
                        liOutlookItem = items(0)
                        If liOutlookItem IsNot Nothing Then
                            With liOutlookItem
                                Me.HasAttachments = .Item("Attachments")
                                ' Mapped columns are read by their SharePoint names and passed
                                ' through fncNZ with the String type. The system columns below are
                                ' read directly from the item.
                                Me.Subject = fncNZ(.FieldValues.Item(GetSharePointFieldNameKB("Subject")), VariantType.String)
                                Me.HTMLBody = fncNZ(.FieldValues.Item(GetSharePointFieldNameKB("HTMLBody")), VariantType.String)
                                Me.ProblemCategory = fncNZ(.FieldValues.Item(GetSharePointFieldNameKB("ProblemCategory")), VariantType.String)
                                Me.ProblemType = fncNZ(.FieldValues.Item(GetSharePointFieldNameKB("ProblemType")), VariantType.String)
                                Me.strLocalCreatedOn = .Item("Created")
                                Me.strLocalModified = .Item("Modified")
                                Me.strLocalModifiedBy = .Item("Editor").LookupValue
                                Me.strLocalAuthor = .Item("Author").LookupValue

                                ' A new post item of the KB message class is created in the KB
                                ' draft folder. It is filled, given attachments and displayed at
                                ' the end of this procedure.
                                objPostItem = GetTITDraftFolder(eDraftFolder.KB).Items.Add(TIT_KB_MESSAGE_CLASSS)
                                If objPostItem IsNot Nothing Then
                                    With objPostItem
                                        objProperties = .UserProperties
                                        .Subject = Me.Subject
                                        ' The KB values are stored as user properties on the post
                                        ' item so they travel with it.
                                        subSetUserDefinedFieldValue(objProperties, "KB.ID", Me.ID, VariantType.String, False, False)
                                        ' KB.IDS holds the ID offset by 100000000 as a string; for
                                        ' example, ID 42 becomes 100000042.
                                        strNewIDS = Me.ID + 100000000L
                                        subSetUserDefinedFieldValue(objProperties, "KB.IDS", strNewIDS, VariantType.String, False, False)
                                        subSetUserDefinedFieldValue(objProperties, "KB.Author", Me.strLocalAuthor, VariantType.String, False, False)
                                        subSetUserDefinedFieldValue(objProperties, "KB.Editor", Me.strLocalModifiedBy, VariantType.String, False, False)
                                        ' Empty times are skipped because CDate on an empty string
                                        ' fails.
                                        If Me.strLocalModified <> "" Then
                                            subSetUserDefinedFieldValue(objProperties, "KB.LastModified", CDate(Me.strLocalModified), VariantType.Date, False, False)
                                        End If
                                        If Me.strLocalCreatedOn <> "" Then
                                            subSetUserDefinedFieldValue(objProperties, "KB.CreatedOn", CDate(Me.strLocalCreatedOn), VariantType.Date, False, False)
                                        End If
                                        subSetUserDefinedFieldValue(objProperties, "KB.ProblemCategory", Me.ProblemCategory, VariantType.String, False, False)
                                        subSetUserDefinedFieldValue(objProperties, "KB.ProblemType", Me.ProblemType, VariantType.String, False, False)
                                        ' The item first gets the raw body. The rewritten copy in
                                        ' strHTMLBody reaches the item only when attachments are
                                        ' processed below.
                                        .HTMLBody = Me.HTMLBody
                                        strHTMLBody = Me.HTMLBody
                                        ' Relative SiteAssets and Shared Documents image paths are
                                        ' rewritten against the KB site URL before any image is
                                        ' switched to a content ID.
                                        strHTMLBody = ReplaceSiteAssetsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/SiteAssets/Lists/")
                                        strHTMLBody = ReplaceSharedDocumentsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Shared%20Documents/")
                                    End With

                                    Dim lngPos As Integer
                                    Dim strLocalPath As String
                                    Dim strFileName As String
                                    Dim objSharePointAttachment As SharePointAttachment
                                    Dim objSharePointAttachments As Dictionary(Of String, SharePointAttachment)
                                    Dim lngCount As Integer
                                    Dim objInlineImage As Outlook.Attachment
                                    Dim objChildAttachments As Outlook.Attachments
                                    ' Attachments are downloaded to local files and handled in two
                                    ' passes. The first rewrites images the body references, and
                                    ' the second attaches every file.
                                    If Me.HasAttachments Then
                                        lngPos = 0
                                        strLocalPath = ""
                                        strFileName = ""

                                        ' Base on KB Description images to get the image name. 
                                        ' Matching image file name with name in string then match name
                                        objSharePointAttachments = objSharePoint.GetAttachmentsFromListItem(Me.ID, True, strLocalPath)
                                        If objSharePointAttachments IsNot Nothing Then
                                            If objSharePointAttachments.Count > 0 Then

                                                For Each objSharePointAttachment In objSharePointAttachments.Values
                                                    strFileName = fncGetFileName(objSharePointAttachment.FileLocalPath)
                                                    If My.Computer.FileSystem.FileExists(objSharePointAttachment.FileLocalPath) Then
                                                        ' A file counts as referenced when its name is
                                                        ' followed by a double quote in the original body,
                                                        ' as at the end of an src attribute. For a file
                                                        ' pic.png, src="images/pic.png" matches.
                                                        lngPos = InStr(Me.HTMLBody, strFileName & """")
                                                        If lngPos Then
                                                            ' The reference is handed to
                                                            ' AppendHTMLBodyWithCIDImage with cid: plus the file
                                                            ' name. That is the same file name later passed to
                                                            ' AttachImageWithCIDToOutlookItem.
                                                            strHTMLBody = Trim(AppendHTMLBodyWithCIDImage(strHTMLBody, strFileName, "cid:" & strFileName))
                                                            ' An empty result falls back to the unmodified
                                                            ' SharePoint body, which also drops the earlier path
                                                            ' rewrites.
                                                            If strHTMLBody = "" Then strHTMLBody = Me.HTMLBody
                                                        End If
                                                    End If
                                                Next
                                                objPostItem.HTMLBody = strHTMLBody
                                                lngCount = 0
                                                ' Add Images at the end of the email
                                                objInlineImage = Nothing
                                                objChildAttachments = Nothing
                                                ' Second pass: unreferenced files become ordinary
                                                ' attachments, while referenced ones are attached
                                                ' with a content ID and counted.
                                                For Each objSharePointAttachment In objSharePointAttachments.Values

                                                    strFileName = fncGetFileName(objSharePointAttachment.FileLocalPath)
                                                    If My.Computer.FileSystem.FileExists(objSharePointAttachment.FileLocalPath) Then
                                                        lngPos = InStr(Me.HTMLBody, strFileName & """")
                                                        If lngPos = 0 Then
                                                            ' not embedded in text
                                                            On Error Resume Next
                                                            ' The attachments collection is fetched together
                                                            ' with the first ordinary attachment and reused for
                                                            ' the remaining ones.
                                                            If objChildAttachments Is Nothing Then
                                                                On Error Resume Next
                                                                objInlineImage = objPostItem.Attachments.Add(objSharePointAttachment.FileLocalPath)
                                                                objChildAttachments = objPostItem.Attachments
                                                            Else
                                                                objInlineImage = objChildAttachments.Add(objSharePointAttachment.FileLocalPath)
                                                            End If
                                                            ' Each added attachment's COM reference is released
                                                            ' right away, and the collection itself is released
                                                            ' after the loop.
                                                            ReleaseCOM(objInlineImage)
                                                            objInlineImage = Nothing
                                                            Err.Clear()

                                                        Else
                                                            ' we need to attach the file as CID-Based attachment
                                                            AttachImageWithCIDToOutlookItem(objPostItem, objSharePointAttachment.FileLocalPath, strFileName)
                                                            ' We have embedded object no need to process the file again
                                                            lngCount = lngCount + 1
                                                        End If
                                                    End If
                                                Next
                                                ReleaseCOM(objChildAttachments)
                                                objChildAttachments = Nothing
                                                ' Saving and the draft round trip run only when the
                                                ' version number is above 14. With at least one
                                                ' content-ID image, the item is moved by
                                                ' MoveToDraftAndBackToOpenFolder, and the returned
                                                ' item replaces the reference used by Display.
                                                If intOutlookVersion > 14 Then ' Outlook 2007 or less - Error 8002801D - problem in setting .Display  to true on Inspector of newly created item
                                                    If objPostItem.Saved = False Then objPostItem.Save()
                                                    If lngCount > 0 Then
                                                        objPostItem = MoveToDraftAndBackToOpenFolder(objPostItem)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Shown only after properties, body and attachments are all
                                    ' set; the COM references are released afterwards.
                                    objPostItem.Display()
                                    ReleaseCOM(objProperties)
                                    objProperties = Nothing
                                    ReleaseCOM(objPostItem)
                                    objPostItem = Nothing
                                End If
                            End With
                        End If
                    End If
                End If
            End If
        End If
        items = Nothing
        lstrColumns = Nothing

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "cKB.FromSharePoint", "")
    End Sub
    '********************************************************************************************
    '
    ' Procedure:        "cKB.ExtractKBHtmlBodyFromSharePoint"
    ' Description:      Update current kB from SharePoint
    '
    '********************************************************************************************
    Public Sub ExtractKBHtmlBodyFromSharePoint()
        ' A lighter reload that fetches only ID, Attachments and the mapped body column. It
        ' updates HasAttachments and HTMLBody and leaves the other members as they were.
        On Error GoTo ErrorHandler
        Dim strCAML As String
        Dim items As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        Dim fRetVal As Boolean
        Dim lstrColumns As New List(Of String)
        ConnectToSharePointListCommonCode(OperationMode.KBMode)

        lstrColumns.Add("ID")
        lstrColumns.Add("Attachments")
        lstrColumns.Add(GetSharePointFieldNameKB("HTMLBody"))


        strCAML = "<Query><Where><Eq>"
        strCAML &= "<FieldRef Name=""ID"" />"
        strCAML &= "<Value Type=""Counter"">" & Me.ID & "</Value>"
        strCAML &= "</Eq></Where></Query>"
        If objSharePoint.ServerPath <> "" Then
            ' Nothing changes when the server path is empty, the query fails or no item has this
            ' ID, so callers then work with whatever body the object already held.
            items = objSharePoint.GetListItems(lstrColumns, strCAML, fRetVal)
            If fRetVal = True Then
                If items IsNot Nothing Then
                    If items.Count > 0 Then
                        Dim liOutlookItem As Microsoft.SharePoint.Client.ListItem = Nothing
                        liOutlookItem = items(0)
                        If liOutlookItem IsNot Nothing Then
                            With liOutlookItem
                                Me.HasAttachments = .Item("Attachments")
                                Me.HTMLBody = fncNZ(.FieldValues.Item(GetSharePointFieldNameKB("HTMLBody")), VariantType.String)
                            End With
                        End If
                    End If
                End If
            End If
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "cKB.ExtractKBHtmlBodyFromSharePoint", "")
    End Sub
    ''' <summary>
    ''' Reloads the body first so the reply uses the current article, then passes the refreshed
    ''' attachment flag on. It returns what ReplyToEmail returns: the moved item for embed option 2,
    ''' otherwise the path of a temp HTML file, or Nothing on failure.
    ''' </summary>
    Public Function ReplyKBToEmail(ByVal ouiOutGoingEmail As Object, ByVal strCaseID As String, ByVal intEmbedOption As Integer, ByVal objMail As Object) As Object
        On Error GoTo ErrorHandler
        Dim retval As Object = Nothing

        ExtractKBHtmlBodyFromSharePoint()
        retval = Me.ReplyToEmail(ouiOutGoingEmail:=ouiOutGoingEmail, intEmbedOption:=intEmbedOption, objMail:=objMail, HasAttachments:=Me.HasAttachments)
        Return retval
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "ReplyKBToEmail", "")

    End Function

    ''' <summary>
    ''' Builds preview HTML by reloading the body and, when the item has attachments, passing it
    ''' through DownloadImagesFromListItem. It then rewrites relative SiteAssets and Shared
    ''' Documents paths against the KB site URL.
    ''' </summary>
    Public Function GetPreviewHTML() As String
        On Error GoTo ErrorHandler
        Dim strHTML As String
        ExtractKBHtmlBodyFromSharePoint()
        strHTML = Me.HTMLBody
        If Me.HasAttachments Then
            ' Download images based on Name Convention
            ConnectToSharePointListCommonCode(OperationMode.KBMode)
            strHTML = objSharePoint.DownloadImagesFromListItem(Me.ID, strHTML, Nothing, Nothing, True)
        End If
        strHTML = ReplaceSiteAssetsImage(strHTML, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/SiteAssets/Lists/")
        strHTML = ReplaceSharedDocumentsImage(strHTML, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Shared%20Documents/")

        Return strHTML
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "GetPreviewHTML", "")
    End Function

    ' Send Reply to Email/Shared Mail
    Private Function ReplyToEmail(ByRef ouiOutGoingEmail As Object, ByVal intEmbedOption As Integer, ByVal objMail As Object, ByVal HasAttachments As Boolean) As Object
        ' After an error the handler runs and the function returns whatever was assigned to
        ' ReplyToEmail so far, which is Nothing unless the final step succeeded.
        On Error GoTo ErrorHandler
        ' An ID of 0 means no KB was loaded, so the function returns Nothing without touching the
        ' email.
        If Me.ID = 0 Then Exit Function
        Dim strFileLocalPath As String
        Dim strHTMLBody As String
        Dim strFileName As String
        Dim strLocalPath As String
        Dim strOriTemplate As String

        Dim lngPos As Long, strTemplate As String
        ' strHTMLBody is the working copy that the image rewrites build on. Me.HTMLBody stays the
        ' reference used to test whether a file is referenced.
        strHTMLBody = Me.HTMLBody
        strOriTemplate = strTemplate

        Dim objSharePointAttachments As Dictionary(Of String, SharePointAttachment)
        Dim objSharePointAttachment As SharePointAttachment
        If HasAttachments Then
            ConnectToSharePointListCommonCode(OperationMode.KBMode)
            strLocalPath = ""
            ' Downloads the item's attachments to local paths, and each entry is then handled by
            ' whether the body references its file name.
            objSharePointAttachments = objSharePoint.GetAttachmentsFromListItem(Me.ID, True, strLocalPath)
            If objSharePointAttachments.Count > 0 Then
                For Each objSharePointAttachment In objSharePointAttachments.Values
                    strFileLocalPath = objSharePointAttachment.FileLocalPath
                    strFileName = fncGetFileName(strFileLocalPath)
                    If My.Computer.FileSystem.FileExists(strFileLocalPath) Then
                        lngPos = InStr(Me.HTMLBody, strFileName & """")
                        If lngPos = 0 Then
                            ' Files the body does not reference are attached to the email as
                            ' ordinary attachments.
                            ouiOutGoingEmail.Attachments.Add(strFileLocalPath)

                        Else
                            ' Option 2 embeds referenced images by content ID. Any other option
                            ' points the reference at the downloaded local file path instead.
                            If intEmbedOption = 2 Then
                                ' Has Problem attaching image
                                On Error Resume Next
                                ' The email is saved first, with errors ignored, before the
                                ' content-ID attachment is added.
                                ouiOutGoingEmail.Save()
                                Err.Clear()

                                Dim strREntryId As String = ouiOutGoingEmail.EntryID
                                AttachImageWithCIDToOutlookItem(ouiOutGoingEmail, strFileLocalPath, strFileName)

                                strHTMLBody = Trim(AppendHTMLBodyWithCIDImage(strHTMLBody, strFileName, "cid:" & strFileName))

                                ' An empty rewrite result falls back to the unmodified body,
                                ' discarding the rewrites made for earlier files.
                                If strHTMLBody = "" Then strHTMLBody = Me.HTMLBody
                            Else
                                ' Use Web Link path
                                strHTMLBody = Trim(AppendHTMLBodyWithCIDImage(strHTMLBody, strFileName, strFileLocalPath))
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Dim objSafeItem

        ' takes care of add template situation
        If intEmbedOption = 2 Then
            ' if it is inline image for reply
            Dim strIlineTemplate As String
            Dim strInlineText As String
            ' Inline option: reads the inline template and the email's current text through the
            ' safe wrapper, then places the KB content above that text.
            strIlineTemplate = objTeamSettings.ReplyTemplates.GetValue("TemplateInline")

            objSafeItem = GetSafeObject(ouiOutGoingEmail)
            If objSafeItem IsNot Nothing Then
                strInlineText = GetSafeBody(objSafeItem)
                ' Image links are fixed against the value GetSiteURLLeftOfFirstSlash returns for
                ' the KB site URL, with a single trailing slash.
                strHTMLBody = FixOrphanedImageLink(strHTMLBody, fncClearEndSlash(GetSiteURLLeftOfFirstSlash(objTeamSettings.KBListSiteURL)) & "/")
                If objTeamSettings.intUseReplyTemplate Then
                    If strIlineTemplate <> "" Then
                        ' HTMLBody is overwritten with the processed body so that the KB_BODY
                        ' token in the template expands to it. The object keeps this value
                        ' afterwards.
                        Me.HTMLBody = strHTMLBody
                        strHTMLBody = SubstituteVariables(strIlineTemplate, objMail)
                    End If
                End If

                ' Two line breaks separate the KB content from the text the email already had.
                ouiOutGoingEmail.HTMLBody = strHTMLBody & "<br><br>" & strInlineText
            Else
                ' Without a safe wrapper, the KB content replaces the email body outright.
                ouiOutGoingEmail.HTMLBody = strHTMLBody
            End If
        Else
            ' Non inline image but has Template
            If objTeamSettings.intUseReplyTemplate Then
                ' Other options: only the filled template goes into the email, above its existing
                ' text. The KB content itself goes to the HTML file written below.
                strOriTemplate = objTeamSettings.ReplyTemplates.GetValue("TemplateFile")

                If strOriTemplate <> "" Then
                    strOriTemplate = SubstituteVariables(strOriTemplate, objMail)

                    ' Saved before the safe wrapper reads the current body.
                    ouiOutGoingEmail.save()

                    objSafeItem = GetSafeObject(ouiOutGoingEmail)
                    If objSafeItem IsNot Nothing Then
                        Dim strText As String
                        strText = GetSafeBody(objSafeItem)
                        ouiOutGoingEmail.HTMLBody = strOriTemplate & "<br><br>" & strText
                    End If
                End If
            End If
        End If

        objSafeItem = Nothing
        On Error Resume Next
        ' Saved with errors ignored, ahead of either return path.
        ouiOutGoingEmail.Save()
        Err.Clear()
        If intEmbedOption = 2 Then
            Dim objMovedItem

            On Error Resume Next
            ' The email is moved to the Inbox and then to Drafts. Because the parameter is ByRef,
            ' the result of the second move becomes both the caller's reference and the return
            ' value. If the first move fails, the caller's reference is left as Nothing and so is
            ' the result.
            objMovedItem = ouiOutGoingEmail.Move(GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
            Err.Clear()
            ouiOutGoingEmail = Nothing
            If objMovedItem IsNot Nothing Then
                On Error Resume Next
                ouiOutGoingEmail = objMovedItem.Move(GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts))
                ReplyToEmail = ouiOutGoingEmail
                Err.Clear()
            End If
        Else
            ' Create HTML File
            Dim strFileLocation As String = fncClearEndSlash(GetWindowsTempFolder) & "\" & GenerateGUID() & ".htm"
            On Error Resume Next
            If My.Computer.FileSystem.FileExists(strFileLocation) Then My.Computer.FileSystem.DeleteFile(strFileLocation)
            Err.Clear()
            On Error GoTo ErrorHandler
            strHTMLBody = ReplaceSiteAssetsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/SiteAssets/Lists/")
            strHTMLBody = ReplaceSharedDocumentsImage(strHTMLBody, fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Shared%20Documents/")
            ' A body with neither an html nor a body tag, in any letter case, is wrapped in a
            ' minimal document so the file is a full HTML page.
            If InStr(LCase(strHTMLBody), "<html") = 0 And InStr(LCase(strHTMLBody), "<body") = 0 Then
                strHTMLBody = "<html><head><title>something</title></head><body>" & strHTMLBody & "</body></html>"
            End If
            My.Computer.FileSystem.WriteAllText(strFileLocation, strHTMLBody, False)
            ' The path is returned only if the file exists after writing; otherwise the result
            ' stays Nothing.
            If My.Computer.FileSystem.FileExists(strFileLocation) Then ReplyToEmail = strFileLocation
        End If
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "KBData.ReplyToEmail", "")
    End Function

    ''' <summary>
    ''' Puts a link to the KB display form, or the URL template filled with that link, above the
    ''' outgoing email's text and returns the same email object.
    ''' </summary>
    Public Function InsertKBURLIntoEmail(ByVal strCaseID As String, ByRef ouiOutGoingEmail As Object, Optional ByVal blnTakeToAddress As Boolean = False) As Object
        Dim strText As String
        Dim objSafeItem As Object
        Dim strTemplateURL As String = ""
        Dim strSiteURL As String
        ' The list segment of the URL comes from a registry setting keyed by site URL, a slash and
        ' the list name. When none is stored, it is derived from the list name with symbols
        ' filtered out. These lines run before On Error is set, so failures here raise to the
        ' caller.
        Dim strFilter As String = Trim(ReadSettingFromRegistry("", objTeamSettings.KBListSiteURL & "/" & objTeamSettings.KBListName, ""))
        If strFilter = "" Then
            strFilter = FilterOutSymbolsFromListName(objTeamSettings.KBListName)
        End If
        ' strCaseID, not ID, supplies both the id in the URL and the number in the link text.
        strSiteURL = fncClearEndSlash(objTeamSettings.KBListSiteURL) & "/Lists/" & strFilter & "/DispForm.aspx?id=" & strCaseID
        Dim strInlineText As String = "<br><br><a href='" & strSiteURL & "'><b>KB #" & strCaseID & " - " & Me.Subject & "</b></a>"

        On Error GoTo ErrorHandler

        If objTeamSettings.intUseReplyTemplate Then
            ' Template

            strTemplateURL = objTeamSettings.ReplyTemplates.GetValue("TemplateURL")
            If strTemplateURL <> "" Then
                ' HTMLBody is replaced by the link HTML so that KB_BODY in the template expands to
                ' the link. The object keeps this value afterwards.
                Me.HTMLBody = strInlineText
                ' The outgoing email serves as the mail source; with blnTakeToAddress, the
                ' sender-name token takes its To line.
                strInlineText = SubstituteVariables(strTemplateURL, ouiOutGoingEmail, blnTakeToAddress)
            End If
        End If
        ' save email
        On Error Resume Next
        ouiOutGoingEmail.save()
        Err.Clear()
        On Error GoTo ErrorHandler

        objSafeItem = GetSafeObject(ouiOutGoingEmail)
        If objSafeItem IsNot Nothing Then
            strText = GetSafeBody(objSafeItem)
            ' The link or filled template goes above the email's existing text, separated by two
            ' line breaks.
            ouiOutGoingEmail.HTMLBody = strInlineText & "<br><br>" & strText
        Else
            ouiOutGoingEmail.HTMLBody = strInlineText
        End If
        objSafeItem = Nothing
        Return ouiOutGoingEmail
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "KB.InsertKBURLIntoEmail", "")
    End Function

    '********************************************************************************************
    '
    ' Procedure:		"DateToString"
    ' Description:		Formatting date into string
    ' Parameters:		Date
    ' Returns:			String with year, month, day, hour and minute separated by tabs
    '
    '********************************************************************************************
    Public Function DateToString(ByVal dt As Date) As String
1:      On Error GoTo ErrorHandler
2:      DateToString = Year(dt) & vbTab & Month(dt) & vbTab & Day(dt) & vbTab & Hour(dt) & vbTab & Minute(dt)
3:      Exit Function
' The numeric line labels in this function let Erl report which statement failed. Values are not
' zero-padded, so month 3 yields 3 and minute 5 yields 5 between the tabs.
ErrorHandler:
4:      subGlobalErrorHandler(Err, Erl, "mMain.DateToString", "")

    End Function

    ''' <summary>
    ''' Fills a reply template with the KB tokens, taken from this object's members, and KB_URL as a
    ''' link to the display form. With blnTakeToAddress, the mail is saved and its To line becomes
    ''' the sender name while the sender email stays empty. Otherwise the Sender's SMTP address is
    ''' used, falling back to its Address when that fails or is empty. The subject falls back to the
    ''' KB subject when the mail gives none.
    ''' </summary>
    Private Function SubstituteVariables(ByVal strBody As String, ByVal objMail As Object, Optional ByVal blnTakeToAddress As Boolean = False) As String
1:      On Error GoTo ErrorHandler
2:      Dim strReturn As String = strBody
3:      Dim strURL As String = ""
4:      Dim strSenderName As String = ""
5:      Dim strSenderEmail As String = ""
6:      Dim strSubject As String = ""
7:      Dim objSafeObject
8:      Dim objSender As Object = Nothing

9:      If objMail IsNot Nothing Then
10:         objSafeObject = GetSafeObject(objMail)
11:         If objSafeObject IsNot Nothing Then
12:             On Error Resume Next
13:             If Not blnTakeToAddress Then
14:                 objSender = objSafeObject.Sender
15:             Else
16:                 On Error Resume Next
17:                 objMail.save()
18:                 Err.Clear()
19:                 strSenderName = objSafeObject.To
20:             End If
21:             If Not objSender Is Nothing Then
22:                 On Error Resume Next
23:                 strSenderEmail = objSender.SmtpAddress
24:                 If Err.Number <> 0 Or strSenderEmail = "" Then
25:                     strSenderEmail = objSender.Address
26:                     Err.Clear()
27:                 End If
28:                 strSenderName = objSender.Name
29:             End If
30:             strSubject = objSafeObject.subject
31:         End If
32:         objSafeObject = Nothing
33:         objSender = Nothing
34:     End If
35:     If strSubject = "" Then strSubject = Me.Subject

        ' Uses the same registry-or-filtered list name as InsertKBURLIntoEmail, but this URL uses
        ' this object's ID and has spaces turned into %20 afterwards.
        Dim strFilter As String = Trim(ReadSettingFromRegistry("", objTeamSettings.KBListSiteURL & "/" & objTeamSettings.KBListName, ""))
36:     If strFilter = "" Then
            strFilter = FilterOutSymbolsFromListName(objTeamSettings.KBListName)
        End If
37:     strURL = objTeamSettings.KBListSiteURL & "/Lists/" & strFilter & "/DispForm.aspx?ID=" & Me.ID
38:     strURL = Replace(strURL, " ", "%20")
39:     strReturn = Replace(strReturn, "KB_ID", Me.ID)
40:     strReturn = Replace(strReturn, "KB_PROBLEM_CATEGORY", Me.ProblemCategory)
41:     strReturn = Replace(strReturn, "KB_PROBLEM_TYPE", Me.ProblemType)
42:     strReturn = Replace(strReturn, "KB_SUBJECT", Me.Subject)
43:     strReturn = Replace(strReturn, "KB_BODY", Me.HTMLBody)
44:     strReturn = Replace(strReturn, "KB_NOW", Now)
45:     strReturn = Replace(strReturn, "KB_SENDER_NAME", strSenderName)
46:     strReturn = Replace(strReturn, "KB_SENDER_EMAIL", strSenderEmail)
47:     strReturn = Replace(strReturn, "KB_EMAIL_SUBJECT", strSubject)
48:     strReturn = Replace(strReturn, "KB_URL", "<a href='" & strURL & "'>" & strURL & "</a>")
49:     SubstituteVariables = strReturn

50:     Exit Function
' Numbered labels let Erl identify the failing statement; after an error the function returns
' Nothing.
ErrorHandler:
51:     subGlobalErrorHandler(Err, Erl, "KBData.SubstituteVariables", "")
    End Function

End Class
