' Loads one knowledge-base article from a SharePoint list item or from an Outlook item, and fills
' dicList with values keyed by Outlook field name. Each loader walks the field mappings of the
' list in mVariables.objSelectedConfigureList. It reads each mapped field through the Redemption
' helpers or the SharePoint client, then stores the value under the mapping's OutlookField. Some
' loaders then call PopulateToLocalVariables, which reads from dicList, so dicList must be filled
' first. The Outlook loaders also hand dicAttachments to mSharePoint.CopyAttachmentsToTicket.
' Every method uses On Error GoTo, so a runtime error, including a duplicate dicList.Add key, goes
' to modErrorHandling.subGlobalErrorHandler instead of reaching the caller.
Imports Microsoft.SharePoint.Client

Partial Public Class cKB

    ''' <summary>
    ''' The Outlook loaders set this from the item's "KB.ID" property, and FromSharePointKB sets it
    ''' from its KBId argument. FromItem treats 0 as a new article and passes isExisting False to
    ''' CopyAttachmentsToTicket.
    ''' </summary>
    Public ID As Integer = 0
    ''' <summary>
    ''' FromDraftPostItem and FromItem pass this value through Get250CharactersLimitValue, then
    ''' store it back here and in dicList under "Subject".
    ''' </summary>
    Public Subject As String
    ''' <summary>
    ''' An empty value still gets a dicList entry ("") in FromDraftPostItem, and in FromItem when no
    ''' value was loaded, so the mapped column is always written.
    ''' </summary>
    Public ProblemCategory As String
    Public ProblemType As String
    ''' <summary>
    ''' Only GetKBFromOutlookItem sets this field; for plain-text items it receives the raw Body,
    ''' not HTML.
    ''' </summary>
    Public HTMLBody As String
    Public NotReadyForUse As Boolean

    ''' <summary>
    ''' Inside FromSharePointKB, the ByRef parameter with the same name shadows this field, so that
    ''' method's assignment goes to the caller's variable and leaves this field unchanged.
    ''' </summary>
    Public HasAttachments As Boolean

    ''' <summary>
    ''' Together with the next three strings, this is filled only by FromSharePointKB from the
    ''' item's Created, Modified, Editor and Author values; Editor and Author use their lookup
    ''' display value.
    ''' </summary>
    Public strLocalCreatedOn As String = ""
    Public strLocalModifiedBy As String = ""
    Public strLocalAuthor As String = ""
    Public strLocalModified As String = ""

    ''' <summary>
    ''' Keyed by the trimmed field or list name without any "CL_"/"CF_" prefix, and holds only
    ''' non-blank values. The first value stored for a name is kept.
    ''' </summary>
    Public dicCustomFields As New Dictionary(Of String, cNameValuePair)

    ''' <summary>
    ''' Set by FromDraftPostItem from the item's integer "KB.Mode" property.
    ''' </summary>
    Dim KBMode As mVariables.enActionMode

    ''' <summary>
    ''' This variable stores the first, and generally most important, characters of the KBID
    ''' </summary>
    ''' <remarks>At some point this field will allow the transition between V3 and V4 where V4 introduces the BTID.
    ''' The strLocalPrefixCodeKBID variable will allow user control over the type of code that is added to the subject line
    ''' of the ticket.</remarks>
    Public strLocalPrefixCodeKBID As String = ""
    Dim BodyNamePairValue As cNameValuePair

    ''' <summary>
    ''' CopyAttachmentsToTicket fills this from the Outlook item in every Outlook loader except
    ''' FromMailItem.
    ''' </summary>
    Public dicAttachments As New Dictionary(Of String, cNameValuePair)
    Public dicAttachmentsToRemove As New Dictionary(Of String, cNameValuePair)

    ' Just notes that the calling program needs to update these fields in the target list
    Public dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)

    ''' <summary>
    ''' The main output. Keys are mapping OutlookField names such as "Subject", or prefixed custom
    ''' names such as "CF_Priority", and values are whatever the source returned. Dictionary.Add
    ''' raises on an existing key, and the error goes to the method's handler.
    ''' </summary>
    Public dicList As New Dictionary(Of String, Object)


    ''' <summary>
    ''' Builds a CAML query for one item by ID and asks GetListItems for six fixed columns plus
    ''' every mapped SharePointField. The item's fields are copied only when GetListItems sets
    ''' ItemHasAttachments through its ByRef argument. For KBId 42 the query is
    ''' &lt;Query&gt;&lt;Where&gt;&lt;Eq&gt;&lt;FieldRef Name="ID" /&gt;&lt;Value
    ''' Type="Counter"&gt;42&lt;/Value&gt;&lt;/Eq&gt;&lt;/Where&gt;&lt;/Query&gt;. The return value
    ''' is that flag, so False also results from an empty ServerPath, a failed check or a runtime
    ''' error. Me.ID is set to KBId whenever the method gets past the mapping checks.
    ''' </summary>
    Public Function FromSharePointKB(KBId As Integer, Optional ByRef HasAttachments As Boolean = False) As Boolean
        'OBJECTIVE: Populates the KB object based on the data received from SharePoint for the item currently
        'being processed.

        Dim ItemHasAttachments As Boolean

10:     On Error GoTo L0

20:     Dim listCustomFields = New List(Of String)
30:     Dim allItems As IEnumerable(Of ListItem) = Nothing

40:
50:     ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
60:     'Ensure that the variable objSelectedConfigureList is truly connected to the correct list
70:     ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
80:
90:

100:    mSharePoint.ConnectToSharePointListCommonCode()

110:    If mVariables.objSelectedConfigureList Is Nothing Then

            ' The connect call runs first and should leave a selected list; if none is set,
            ' nothing is loaded and Me.ID stays unchanged.
            mCommonCodes.subSendMessage("Error Code: 404 objSelectedConfigureList is nothing")
            Return False

        End If

120:    If mVariables.objSelectedConfigureList.Mappings.dicList.Count = 0 Then
            ' With no mappings, the query would ask for only the fixed columns and no article
            ' fields could be mapped, so the method stops here.
            mCommonCodes.subSendMessage("Error Code: 405 objSelectedConfigureList.Mappings.dicList.Count = 0")
            Return False

        End If

        ' Reused by the field-list loop and by the inner matching loop further down.
        Dim objMapping As PeldeNor.TeamIssueTrackerHelper.cMapping

130:    listCustomFields.Add("ID")
140:    listCustomFields.Add("Created")
150:    listCustomFields.Add("Modified")
160:    listCustomFields.Add("Author")
170:    listCustomFields.Add("Editor")
180:    listCustomFields.Add("Attachments")

        '0.0.96 - Get the mapping information for each item in the list
190:    For Each objMapping In mVariables.objSelectedConfigureList.Mappings.dicList.Values

200:        listCustomFields.Add(objMapping.SharePointField)

210:    Next

220:    Dim strWhere As String = "<Query><Where><Eq>"
230:    strWhere += "<FieldRef Name=""ID"" />"
240:    strWhere = strWhere & "<Value Type=""Counter"">" & CStr(KBId) & "</Value>"
250:    strWhere += "</Eq></Where></Query>"

260:    If mVariables.objSharePoint.ServerPath <> "" Then

270:        allItems = mVariables.objSharePoint.GetListItems(listCustomFields, strWhere, ItemHasAttachments)
280:        If ItemHasAttachments Then

290:            If allItems IsNot Nothing Then
300:                If allItems.Count > 0 Then

310:                    Dim theItem As ListItem = allItems(0)

320:

330:                    Dim dicFields As Dictionary(Of String, Object) = theItem.FieldValues
340:                    If dicFields.Count > 0 Then

350:                        HasAttachments = theItem("Attachments")
360:                        strLocalCreatedOn = theItem("Created")
370:                        strLocalModified = theItem("Modified")
380:                        strLocalModifiedBy = theItem("Editor").LookupValue
390:                        strLocalAuthor = theItem("Author").LookupValue

400:                        For Each key In dicFields.Keys
                                ' For each column returned, the inner loop finds the first mapping
                                ' whose SharePointField equals the key and stores the value under
                                ' its OutlookField. For example, a mapping from "Title" to
                                ' "Subject" makes dicFields("Title") become dicList("Subject").
                                ' Because of Exit For, a second mapping from the same SharePoint
                                ' column is never filled.
                                Dim rvalue As Object

410:                            For Each objMapping In mVariables.objSelectedConfigureList.Mappings.dicList.Values

420:                                If key = objMapping.SharePointField Then

430:                                    rvalue = dicFields(key)
                                        ' A key already in dicList keeps its earlier value, so
                                        ' loading into a used instance neither raises nor
                                        ' overwrites.
                                        If Not dicList.ContainsKey(objMapping.OutlookField) Then

440:                                        dicList.Add(objMapping.OutlookField, rvalue)

                                        End If

450:                                    Exit For

                                    End If

470:                            Next

480:                        Next

                            ' Runs only after the mapped values are in dicList, and only when the
                            ' item came back with at least one field.
                            Me.PopulateToLocalVariables()

560:                    End If

570:                End If
580:            End If
590:        End If
600:    End If

610:    Me.ID = KBId

620:    Return ItemHasAttachments

' If the handler returns, the function ends with the default Boolean, False, which callers cannot
' tell apart from "no attachments".
L0:
640:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "cKB.FromSharePointKB", "")

    End Function

    ''' <summary>
    ''' Reads the draft's KB.* properties, then custom list values (only for lists that have a "CL_"
    ''' mapping), then all custom field values, into dicCustomFields. It then copies attachments,
    ''' builds the optimized body, and adds one dicList entry per mapping. The order matters: the
    ''' final mapping loop reads Subject, ProblemCategory, ProblemType and dicCustomFields, so they
    ''' must be filled before it runs. The caller must already know the item is a draft.
    ''' </summary>
    Public Function FromDraftPostItem(ouiPostItem As Object) As Integer

10:     On Error GoTo L0

20:     ' Assumes that the OUI has already been checked that it is a Draft
30:

40:     Me.ID = mCommonCodes.fncNZ(mRedemption.GetFieldValueFromItemRDO(ouiPostItem, "KB.ID", Microsoft.VisualBasic.VariantType.String, False), Microsoft.VisualBasic.VariantType.Integer)

50:     Me.Subject = ouiPostItem.Subject

60:     Me.KBMode = mRedemption.GetFieldValueFromItemRDO(ouiPostItem, "KB.Mode", VariantType.Integer, False)

70:     Me.ProblemCategory = mRedemption.GetFieldValueFromItemRDO(ouiPostItem, "KB.ProblemCategory", Microsoft.VisualBasic.VariantType.String, False)

80:     Me.ProblemType = mRedemption.GetFieldValueFromItemRDO(ouiPostItem, "KB.ProblemType", Microsoft.VisualBasic.VariantType.String, False)

90:     Me.NotReadyForUse = mRedemption.GetFieldValueFromItemRDO(ouiPostItem, "KB.NotReadyForUse", Microsoft.VisualBasic.VariantType.Boolean, False)

100:
        ' A custom list is read only when the selected mapping contains "CL_" plus its name. The
        ' property name on the item comes from GetTITCustomFieldName.
        Dim objSingleList As cSingleList

110:    Dim strFieldName As String = ""
120:    Dim strFieldValue As String = ""
130:
        ' One variable serves both collection loops and the final mapping loop; each collection
        ' loop creates a new instance before filling it.
        Dim objNamePair As cNameValuePair

140:    For Each objSingleList In mVariables.objTeamSettings.objCustomLists.DicList.Values
150:        If mVariables.objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & objSingleList.ListName) Then
160:            strFieldName = objSingleList.ListName
170:            strFieldValue = mRedemption.GetFieldValueFromItemRDO(ouiPostItem, mOutlookCode.GetTITCustomFieldName(objSingleList.ListName), Microsoft.VisualBasic.VariantType.String, False)
180:            If Trim(strFieldName) <> "" And Trim(strFieldValue) <> "" Then
190:                objNamePair = New cNameValuePair

200:                objNamePair.FieldName = Trim(strFieldName)
210:                objNamePair.FieldValue = Trim(strFieldValue)
220:                If Not Me.dicCustomFields.ContainsKey(objNamePair.FieldName) Then
230:                    Me.dicCustomFields.Add(objNamePair.FieldName, objNamePair)
240:                End If
250:            End If
260:        End If
270:    Next

        ' Unlike custom lists, every team custom field is read whether it is mapped or not.
        ' Non-empty "Date/Time" values go through StringToDate before the blank check, and blank
        ' names or values are skipped.
        Dim objField As PeldeNor.TeamIssueTrackerHelper.cCustomField

280:    For Each objField In mVariables.objTeamSettings.objCustomFields.dicList.Values
290:        strFieldName = objField.Name
300:        strFieldValue = mRedemption.GetFieldValueFromItemRDO(ouiPostItem, mOutlookCode.GetTITCustomFieldName(objField.Name), Microsoft.VisualBasic.VariantType.String, False)
310:        If objField.Type = "Date/Time" Then
320:            If Not strFieldValue = "" Then
330:                strFieldValue = mGlobalFunctions.StringToDate(strFieldValue)
340:            End If
350:        End If
360:        If Trim(strFieldName) <> "" And Trim(strFieldValue) <> "" Then
370:            objNamePair = New cNameValuePair

380:            objNamePair.FieldName = Trim(strFieldName)
390:            objNamePair.FieldValue = Trim(strFieldValue)
400:            If Not Me.dicCustomFields.ContainsKey(objNamePair.FieldName) Then
410:                Me.dicCustomFields.Add(objNamePair.FieldName, objNamePair)
420:            End If
430:        End If
440:    Next

        ' Second, handle the body
450:    Dim strBody As String = ""

460:
470:    mSharePoint.CopyAttachmentsToTicket(ouiPostItem, Me.dicAttachments, False)

480:    strBody = mCommonCodes.GetCaseBodyOptimizedForSharePoint(ouiPostItem, 0)

490:    Dim shortValue As String = ""

500:    For Each objMapping As PeldeNor.TeamIssueTrackerHelper.cMapping In mVariables.objSelectedConfigureList.Mappings.dicList.Values

510:        If objMapping IsNot Nothing Then

520:            If objMapping.OutlookField = "Subject" Then

                    ' 0.9.49 - Make sure we have something at least in the Subject line

530:                If Me.Subject <> "" Then
540:                    Me.Subject = mFileHandling.Get250CharactersLimitValue(Me.Subject)

550:                    If Me.dicList.ContainsKey(objMapping.OutlookField) Then
                            ' Removing first lets Subject replace any earlier entry. The other
                            ' branches use a bare Add, so a key already present there raises and
                            ' jumps to the handler.
                            Me.dicList.Remove(objMapping.OutlookField)
                        End If

560:                    Me.dicList.Add(objMapping.OutlookField, Me.Subject)
570:                End If

580:            ElseIf objMapping.OutlookField = "ProblemCategory" Then

                    ' 0.9.49 - Make sure we have something at least in the Subject line

590:                If Me.ProblemCategory <> "" Then
600:                    Me.ProblemCategory = mFileHandling.Get250CharactersLimitValue(Me.ProblemCategory)

610:                    Me.dicList.Add(objMapping.OutlookField, Me.ProblemCategory)
620:                Else
                        ' 0.7.03
630:                    Me.dicList.Add(objMapping.OutlookField, "")
640:                End If

650:            ElseIf objMapping.OutlookField = "ProblemType" Then

                    ' 0.9.49 - Make sure we have something at least in the Subject line

660:                If Me.ProblemType <> "" Then
670:                    Me.ProblemType = mFileHandling.Get250CharactersLimitValue(Me.ProblemType)

680:                    Me.dicList.Add(objMapping.OutlookField, Me.ProblemType)
690:                Else
                        ' 0.7.03
700:                    Me.dicList.Add(objMapping.OutlookField, "")
710:                End If

720:            ElseIf objMapping.OutlookField = "HTMLBody" Then

730:                Me.dicList.Add(objMapping.OutlookField, strBody)

740:            ElseIf objMapping.OutlookField = "NotReadyForUse" Then

750:                Me.dicList.Add(objMapping.OutlookField, Me.NotReadyForUse)

760:            Else
770:                If Not Me.dicCustomFields Is Nothing Then
780:                    If Me.dicCustomFields.Count > 0 Then

790:                        '' Handle custom fields here
800:

                            ' A stored name matches a mapping when "CL_" or "CF_" plus the name
                            ' equals the OutlookField. For example, custom field "Priority"
                            ' matches mapping "CF_Priority". The value is then shortened when the
                            ' prefixed key names a "Text" custom field or a custom list, and added
                            ' untrimmed-length otherwise. A mapping with no stored custom values
                            ' gets no entry.
                            Dim strFieldToCheck As String
                            ' Reset for every name-value pair so that one match does not carry
                            ' over to the next pair.
                            Dim bAddItem As Boolean = False

810:                        For Each objNamePair In Me.dicCustomFields.Values

820:                            bAddItem = False

                                'Remove the prefix
830:                            strFieldToCheck = "CL_" & objNamePair.FieldName

840:                            If objMapping.OutlookField = strFieldToCheck Then

850:                                bAddItem = True
860:                            Else
870:                                strFieldToCheck = "CF_" & objNamePair.FieldName

880:                                If objMapping.OutlookField = strFieldToCheck Then

890:                                    bAddItem = True

900:                                End If
910:                            End If

920:                            If bAddItem Then
930:                                If Trim(CStr(objNamePair.FieldValue)) <> "" Then

940:                                    If mVariables.objTeamSettings.objCustomFields.dicList.ContainsKey(objMapping.OutlookField) Then

950:                                        If mVariables.objTeamSettings.objCustomFields.dicList(objMapping.OutlookField).Type = "Text" Then

960:                                            shortValue = mFileHandling.Get250CharactersLimitValue(Trim(CStr(objNamePair.FieldValue)))
970:                                            Me.dicList.Add(objMapping.OutlookField, shortValue)
980:                                        Else

990:                                            Me.dicList.Add(objMapping.OutlookField, Trim(CStr(objNamePair.FieldValue)))

1000:                                       End If

1010:                                   ElseIf mVariables.objTeamSettings.objCustomLists.DicList.ContainsKey(objMapping.OutlookField) Then

1020:                                       shortValue = mFileHandling.Get250CharactersLimitValue(Trim(CStr(objNamePair.FieldValue)))
1030:                                       Me.dicList.Add(objMapping.OutlookField, shortValue)

1040:                                   Else

1050:                                       Me.dicList.Add(objMapping.OutlookField, objNamePair.FieldValue)

1060:                                   End If

1070:                               Else

1080:                                   Me.dicList.Add(objMapping.OutlookField, "")

1090:                               End If

1100:                           End If

1110:                       Next 'NamePair

1120:                   End If

1130:               End If

1140:           End If

1150:       End If

1160:   Next

1170:   Exit Function

' Errors here are reported under "cKB.FromDraftPostItem". If the handler returns, the Integer
' result is 0.
L0:
1180:   modErrorHandling.subGlobalErrorHandler(Err, Erl, "cKB.FromDraftPostItem", "")

    End Function

    ''' <summary>
    ''' For each mapping that is not issue-tracker specific, tries three sources in turn. First
    ''' GetSafeFieldValue; if that fails, the Outlook object model; and if that gives DBNull or
    ''' blank text, the item's named property through Redemption. DBNull is stored as "". Next it
    ''' copies attachments, marked as existing when ID is not 0, and calls PopulateToLocalVariables.
    ''' A second pass then shortens Subject and adds ProblemCategory/ProblemType ("" when empty)
    ''' only if the first pass left them out. The method returns ID, which is 0 for an unpublished
    ''' item.
    ''' </summary>
    Public Function FromItem(ByRef ouiItem As Object) As Integer

        '=============================================================
        ' Objective: Load item into dictionary file
        '
        ' Parameters:  KB ID Number
        '=============================================================
10:     On Error GoTo L0

20:
30:
40:

50:     Dim itmMapping As PeldeNor.TeamIssueTrackerHelper.cMapping
        ' Reset to "" for each mapping so that a value from the previous field cannot leak through
        ' when GetSafeFieldValue fails.
        Dim ovVarValue As Object
70:     Dim isExisting As Boolean = False

        ' The KB this item was published as (ToSharePoint writes it back onto the mail); 0 when none.
80:     Me.ID = mCommonCodes.fncNZ(mRedemption.GetFieldValueFromItemRDO(ouiItem, "KB.ID", Microsoft.VisualBasic.VariantType.String, False), Microsoft.VisualBasic.VariantType.Integer)
90:     If mVariables.objSelectedConfigureList.Mappings.dicList.Count > 0 Then
130:        For Each itmMapping In mVariables.objSelectedConfigureList.Mappings.dicList.Values

140:            ovVarValue = ""

150:            If Not itmMapping Is Nothing Then

160:                If Not IsIssueTrackerSpecificField(itmMapping.OutlookField) Then

170:                    If Not mRedemption.GetSafeFieldValue(ouiItem, itmMapping.OutlookField, ovVarValue, Me.ID) Then

180:                        ovVarValue = GetOutlookValueFromObjectModel(ouiItem, itmMapping.OutlookField)

190:                        If IsDBNull(ovVarValue) Or Trim(CStr(ovVarValue)) = "" Then

200:                            ovVarValue = mRedemption.GetFieldValueFromItemRDO(ouiItem, itmMapping.OutlookField, Microsoft.VisualBasic.VariantType.String, False)

310:                        End If

320:                    End If

330:                    If Not IsDBNull(ovVarValue) Then

340:                        dicList.Add(itmMapping.OutlookField, ovVarValue)

350:                    Else
360:                        dicList.Add(itmMapping.OutlookField, "")
370:                    End If

380:                End If

390:            End If

400:        Next

410:        'Update the dicAttachments property by looking at the item
420:        If Me.ID = 0 Then
430:            isExisting = False
440:        Else
450:            isExisting = True
460:        End If

470:        mSharePoint.CopyAttachmentsToTicket(ouiItem, Me.dicAttachments, isExisting)

            '' These are both anomalies.
            ''            - ID is populated in Outlook and SharePoint, so it will be handled by teh routine below.
            ''            - Previously there are special processes for loading directly from SharePoint but not for this one.
480:

            '0.9.47 - Pass to local variables
490:        Me.PopulateToLocalVariables()

790:

800:        For Each itmMapping In mVariables.objSelectedConfigureList.Mappings.dicList.Values

810:            If Not itmMapping Is Nothing Then

820:                If Me.dicList.ContainsKey(itmMapping.OutlookField) Then

830:                    If itmMapping.OutlookField = "Subject" Then
                            ' 0.9.49 - Make sure we have something at least in the Subject line

1120:                       If Me.Subject <> "" Then
1130:                           Me.Subject = mFileHandling.Get250CharactersLimitValue(Me.Subject)

1140:                           Me.dicList.Remove(itmMapping.OutlookField)
1150:                           Me.dicList.Add(itmMapping.OutlookField, Me.Subject)
1160:                       End If

1310:                   End If

1320:               Else
1330:                   If itmMapping.OutlookField = "ProblemCategory" Then

                            ' 0.9.49 - Make sure we have something at least in the Subject line

1340:                       If Me.ProblemCategory <> "" Then
1350:                           Me.ProblemCategory = mFileHandling.Get250CharactersLimitValue(Me.ProblemCategory)

1360:                           Me.dicList.Add(itmMapping.OutlookField, Me.ProblemCategory)
1370:                       Else
                                ' 0.7.03
1380:                           Me.dicList.Add(itmMapping.OutlookField, "")
1390:                       End If

1400:                   ElseIf itmMapping.OutlookField = "ProblemType" Then

                            ' 0.9.49 - Make sure we have something at least in the Subject line

1410:                       If Me.ProblemType <> "" Then
1420:                           Me.ProblemType = mFileHandling.Get250CharactersLimitValue(Me.ProblemType)

1430:                           Me.dicList.Add(itmMapping.OutlookField, Me.ProblemType)
1440:                       Else
1450:                           Me.dicList.Add(itmMapping.OutlookField, "")
1460:                       End If

1900:                   End If

1910:               End If

1920:           End If

1930:       Next

1940:       itmMapping = Nothing

1950:
1960:   End If

1970:   Return ID

' The handler reports these errors under the label "cKB.LoadFromItem", not the method's own name,
' so logs must be searched for that label.
L0:
1990:   modErrorHandling.subGlobalErrorHandler(Err, Erl, "cKB.LoadFromItem", "")

    End Function

    ''' <summary>
    ''' Fills Subject, HTMLBody, ProblemCategory, ProblemType, NotReadyForUse, ID and dicAttachments
    ''' straight from the Outlook item, without reading SharePoint or the mappings, and leaves
    ''' dicList untouched. HTML items get the SharePoint-optimized body; other formats use the plain
    ''' Body. It returns True on success, or False if an error goes to the handler and the handler
    ''' returns.
    ''' </summary>
    Public Function GetKBFromOutlookItem(ByRef ouiMail As Object) As Boolean
        ' This function populates the KB variables from the "Source" Outlook item itself.
        ' I.e. We don't reach out to the KB in SharePoint to get this info.  That will happen
        ' only when we are trying to publish a KB from Outlook to the repository

20:     On Error GoTo L0

110:    Me.Subject = ouiMail.Subject

120:    If ouiMail.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
130:        Me.HTMLBody = mCommonCodes.GetCaseBodyOptimizedForSharePoint(ouiMail, 0)
140:    Else
150:        Me.HTMLBody = ouiMail.Body
160:    End If

170:    Me.ProblemCategory = mRedemption.GetFieldValueFromItemRDO(ouiMail, "KB.ProblemCategory", Microsoft.VisualBasic.VariantType.String, False)

180:    Me.ProblemType = mRedemption.GetFieldValueFromItemRDO(ouiMail, "KB.ProblemType", Microsoft.VisualBasic.VariantType.String, False)
        ' Read as a Boolean property, so the item must hold a value that converts to a Boolean.
        Me.NotReadyForUse = mRedemption.GetFieldValueFromItemRDO(ouiMail, "KB.NotReadyForUse", Microsoft.VisualBasic.VariantType.Boolean, False)

190:    Me.ID = mCommonCodes.fncNZ(mRedemption.GetFieldValueFromItemRDO(ouiMail, "KB.ID", Microsoft.VisualBasic.VariantType.String, False), Microsoft.VisualBasic.VariantType.Integer)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
200:    On Error GoTo L0
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
210:

220:    mSharePoint.CopyAttachmentsToTicket(ouiMail, dicAttachments, False)

        '''''''''''''''''''''''''
240:    Return True
        '''''''''''''''''''''''''
L0:
260:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBData.GetKBFromOutlookItem", "")
    End Function

    ''' <summary>
    ''' Loads only the mappings that IsStaticMailFields accepts, using the same three-step lookup as
    ''' FromItem. Unlike FromItem, a DBNull value adds no dicList entry at all. The method does not
    ''' set ID, so GetSafeFieldValue receives whatever ID the instance already holds, which is 0 on
    ''' a new instance.
    ''' </summary>
    Public Sub FromMailItem(ByRef ouiItem As Object)

10:     On Error GoTo L0

20:

50:

60:     If mVariables.objSelectedConfigureList.Mappings.dicList.Count > 0 Then

            ' Declared inside the If, so these variables exist only while mappings are present.
            Dim itmMapping As PeldeNor.TeamIssueTrackerHelper.cMapping
            Dim ovVarValue As Object

100:        For Each itmMapping In mVariables.objSelectedConfigureList.Mappings.dicList.Values

                ' This filter runs before the Nothing check below, so it sees each mapping exactly
                ' as stored in the dictionary.
                If IsStaticMailFields(itmMapping.OutlookField) Then

110:                ovVarValue = ""

120:                If Not itmMapping Is Nothing Then

130:                    If Not IsIssueTrackerSpecificField(itmMapping.OutlookField) Then

140:                        If Not mRedemption.GetSafeFieldValue(ouiItem, itmMapping.OutlookField, ovVarValue, Me.ID) Then

150:                            ovVarValue = GetOutlookValueFromObjectModel(ouiItem, itmMapping.OutlookField)

160:                            If IsDBNull(ovVarValue) Or Trim(CStr(ovVarValue)) = "" Then

170:                                ovVarValue = mRedemption.GetFieldValueFromItemRDO(ouiItem, itmMapping.OutlookField, Microsoft.VisualBasic.VariantType.String, False)

280:                            End If

290:                        End If

300:                        If Not IsDBNull(ovVarValue) Then

310:                            dicList.Add(itmMapping.OutlookField, ovVarValue)

340:                        End If

350:                    End If

360:                End If
                End If
370:        Next
380:

390:        itmMapping = Nothing

410:    End If

        ''''''''''''''''''
420:    Exit Sub
        ''''''''''''''''''
L0:
430:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "cKB.FromMailItem", "")

    End Sub

End Class
