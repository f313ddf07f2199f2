' Fills the dictionary dicList with values read from a mail item, keyed by the Outlook field name
' of each mapping in the selected configuration. FromMailItem copies only the fixed mail fields
' that IsStaticMailFields accepts. FromItem reads the ticket ID, copies every mapped field that is
' not tracker-specific, copies attachments and calls PopulateToLocalVariables. It then replaces or
' adds sender, subject and tracker entries from the local variables that call fills. Both routines
' read a field the same way: the safe Redemption read first, then the object model, then the
' Redemption item. IsIssueTrackerSpecificField decides which fields skip that read, and errors in
' each routine are passed to subGlobalErrorHandler.
Partial Public Class cDataEmpty



    ''' <summary>
    ''' Adds an entry to dicList for each mapping that names a static mail field. Entries are added
    ''' with Add, so a field already present in dicList raises an error that jumps to ErrorHandler,
    ''' and the remaining mappings are skipped.
    ''' </summary>
    Public Sub FromMailItem(ByRef ouiItem As Object)

        'Static Mail Fields. This function loops through all the fields added in the configuration settings and maps the ones that are static to the 
        'object model to format the value in the UI. The rest of the fields will be populated in a later stage through redemption.

        On Error GoTo ErrorHandler

        Dim objMap As cMapping
        ' Left untyped so it can hold DBNull or a string, whichever of the three readers supplies
        ' it.
        Dim varValue


        ' With no mappings, dicList is left exactly as it was.
        If objSelectedConfigureList.Mappings.dicList.Count > 0 Then


            For Each objMap In objSelectedConfigureList.Mappings.dicList.Values

                ' Only the nine names in IsStaticMailFields pass here; for example "SentOn" passes
                ' and "SenderName" does not.
                If IsStaticMailFields(objMap.OutlookField) Then

                    ' Reset for each mapping so that a read which leaves varValue untouched cannot
                    ' carry over the previous field's value.
                    varValue = ""
                    If Not objMap Is Nothing Then

                        If Not IsIssueTrackerSpecificField(objMap.OutlookField) Then

                            'not specific mapped Ticket Field.

                            'Get Safe value is buggy. Try additional way to get the value 2019.02.21

                            If mRedemption.GetSafeFieldValue(ouiItem, objMap.OutlookField, varValue, TicketID) = False Then
                                'Try to get the value using common methods
                                varValue = GetOutlookValueFromObjectModel(ouiItem, objMap.OutlookField)
                                ' The Redemption item read is the last resort, used only when the
                                ' object model gives DBNull or text that trims to empty.
                                If IsDBNull(varValue) Or Trim(varValue) = "" Then
                                    'Try to get Field Value from redemption item
                                    varValue = mRedemption.GetFieldValueFromItemRDO(ouiItem, objMap.OutlookField, VariantType.String, False)
                                End If

                            End If

                            ' Null values are skipped, so that field gets no key at all, whereas
                            ' FromItem stores "" in the same case.
                            If Not IsDBNull(varValue) Then
                                dicList.Add(objMap.OutlookField, varValue)
                            End If
                        End If

                    End If
                End If
            Next

            objMap = Nothing

        End If

Exit Sub

ErrorHandler:
        ' The routine ends here with whatever entries were added before the error.
        subGlobalErrorHandler(Err, Erl(), "TicketData.FromMailItem", "")


    End Sub


    ''' <summary>
    ''' Returns True for the six sender field names; any other name leaves the default False.
    ''' </summary>
    Private Function IsSenderFields(strField As String) As Boolean

        On Error GoTo ErrorHandler


        Select Case strField
            Case "SenderName", "SenderMobile", "SenderAddress", "SenderContactNumber", "SenderCompanyName", "SenderEmailAddress"
                IsSenderFields = True
        End Select
        Exit Function

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "TicketData.IsSenderFields", "")
    End Function


    'Populate the dicList with values from current ouiItem. They key is the Outlook Field.
    Public Function FromItem(ByRef ouiItem As Object) As Integer

        ' Reused by both passes over the mappings below.
        Dim objMap As cMapping


        Dim BlnAttachments As Boolean = False

        Dim StrJSonAttachments As String

        Dim objTemp

        Dim varValue

        On Error GoTo ErrorHandler

        ' The ticket ID is read as a string through Redemption and turned into an integer by
        ' fncNZ. It is stored in the class field TicketID and passed on to GetSafeFieldValue.
        TicketID = fncNZ(mRedemption.GetFieldValueFromItemRDO(ouiItem, "TicketID", VariantType.String, False), VariantType.Integer)

        ' With no mappings, nothing is read and no attachments are copied, but TicketID is still
        ' returned.
        If objSelectedConfigureList.Mappings.dicList.Count > 0 Then


            For Each objMap In objSelectedConfigureList.Mappings.dicList.Values


                ' Cleared per mapping so a failed read cannot reuse the previous field's value.
                varValue = ""
                If Not objMap Is Nothing Then

                    If Not IsIssueTrackerSpecificField(objMap.OutlookField) Then

                        'not specific mapped Ticket Field.

                        'Get Safe value is buggy. Try additional way to get the value 2019.02.21

                        If mRedemption.GetSafeFieldValue(ouiItem, objMap.OutlookField, varValue, TicketID) = False Then
                            'Try to get the value using common methods
                            varValue = GetOutlookValueFromObjectModel(ouiItem, objMap.OutlookField)
                            ' Falls back to the Redemption item only when the object model gives
                            ' DBNull or blank text.
                            If IsDBNull(varValue) Or Trim(varValue) = "" Then
                                'Try to get Field Value from redemption item
                                varValue = mRedemption.GetFieldValueFromItemRDO(ouiItem, objMap.OutlookField, VariantType.String, False)
                            End If

                        End If

                        ' Null values are stored as "", so every mapping that is not
                        ' tracker-specific ends up with a key. The second pass below relies on
                        ' this to tell the two kinds of field apart.
                        If Not IsDBNull(varValue) Then
                            dicList.Add(objMap.OutlookField, varValue)
                        Else
                            dicList.Add(objMap.OutlookField, "")
                        End If


                    End If

                End If

            Next

            ' A nonzero ticket ID asks CopyAttachmentsToTicket to copy attachments; for example,
            ' TicketID 42 gives True and 0 gives False.
            If TicketID = 0 Then
                BlnAttachments = False
            Else
                BlnAttachments = True
            End If

            'Add the Attachments to the ticket data object
            StrJSonAttachments = CopyAttachmentsToTicket(ouiItem, dicAttachments, BlnAttachments)

            'Since TicketData.FromItem was called from outlook open item, populate all the token values with data before proceeding in decoding
            PopulateToLocalVariables()

            ' Auto-assignment runs only when the SenderCompanyName mapping exists, the caller
            ' company is known, the team setting is on and the company is listed in dicCompanies.
            If dicList.ContainsKey("SenderCompanyName") Then
                If strLocalCallerCompanyName <> "" Then
                    If objTeamSettings.intAutoAssignTechsCompany Then
                        If objTeamSettings.dicCompanies.dicList.ContainsKey(strLocalCallerCompanyName) Then
                            ' again from here check the code is not working well and sometime throughs exception so we added on error resume next  
                            On Error Resume Next


                            ' Any error in this lookup is ignored. objCompanyLocal then stays
                            ' Nothing and the technician step is skipped, and the normal handler
                            ' is restored right after.
                            Dim objCompanyLocal As cCompany = objTeamSettings.dicCompanies.dicList(strLocalCallerCompanyName)
                            Err.Clear()
                            On Error GoTo ErrorHandler

                            If Not objCompanyLocal Is Nothing Then
                                If objCompanyLocal.Technicians <> "" Then

                                    Dim varTechnicians
                                    Dim vartechnician As String
                                    Dim objTechnician As cTechnician
                                    ' The company's technician string is split on "/", and each
                                    ' name is used lowercased as the key; for example "Ann/Bob"
                                    ' gives "ann" and "bob".
                                    varTechnicians = Split(objCompanyLocal.Technicians, "/")
                                    For Each vartechnician In varTechnicians
                                        ' Empty pieces, such as the one left by a trailing "/",
                                        ' are skipped.
                                        If (vartechnician <> "") Then
                                            If Not objTechnicians.dicList.ContainsKey(LCase(vartechnician)) Then
                                                objTechnician = objTechnicians.dicList(LCase(vartechnician))
                                                objTechnicians.dicList.Add(LCase(vartechnician), objTechnician)
                                            End If


                                        End If
                                    Next


                                End If
                            End If
                            objCompanyLocal = Nothing


                        End If
                    End If

                End If
            End If

            Dim strAssignToField As String = ""

            ' In this second pass, keys that already exist are non-tracker fields from the first
            ' pass and are overwritten with processed local values. Keys that are absent are
            ' tracker-specific fields, which are added here.
            For Each objMap In objSelectedConfigureList.Mappings.dicList.Values

                If Not objMap Is Nothing Then


                    If dicList.ContainsKey(objMap.OutlookField) Then
                        'Static Mail fields

                        If objMap.OutlookField = "SenderName" Then


                            ' The caller object gets the name whichever SharePoint data type is
                            ' configured.
                            objCaller.FullName = strLocalCallerName

                            ' A value of 0 stores the caller as a list of SharePoint user values;
                            ' any other value stores plain text.
                            If objSelectedConfigureList.intSharePointDataTypeForCaller = 0 Then

                                ' get user email address and find SharePoint ID using CSOM
                                If strLocalCallerEmail <> "" Then
                                    Dim varSharePointUserID As Integer = 0
                                    varSharePointUserID = mSharePoint.GetSharePointUserIDFromEmail(strLocalCallerEmail)
                                    ' An ID of 0 or less means no user was found. The entry is
                                    ' still replaced with SharePointCallerUser, without this user
                                    ' added.
                                    If varSharePointUserID > 0 Then
                                        Dim objSharePointUser As New Microsoft.SharePoint.Client.FieldUserValue
                                        objSharePointUser.LookupId = varSharePointUserID
                                        SharePointCallerUser.Add(objSharePointUser)
                                    End If
                                End If

                                ' Remove comes before Add because adding an existing key raises an
                                ' error.
                                dicList.Remove(objMap.OutlookField)
                                dicList.Add(objMap.OutlookField, SharePointCallerUser)

                            Else
                                'SharePoint Single or Multiple Lines of Text
                                If strLocalCallerName <> "" Then
                                    SharePointCallerText = strLocalCallerName
                                    dicList.Remove(objMap.OutlookField)
                                    dicList.Add(objMap.OutlookField, strLocalCallerName)
                                End If

                            End If

                        ElseIf objMap.OutlookField = "SenderEmailAddress" Then

                            If strLocalCallerEmail <> "" Then

                                ' The caller object keeps the full address, while dicList and
                                ' strLocalCallerEmail receive the limited value.
                                objCaller.Email = strLocalCallerEmail


                                ' Trim email to 250 characters 
                                strLocalCallerEmail = mFileHandling.Get250CharactersLimitValue(strLocalCallerEmail)
                                dicList.Remove(objMap.OutlookField)
                                dicList.Add(objMap.OutlookField, strLocalCallerEmail)
                            End If

                        ElseIf objMap.OutlookField = "AssociatedUsers" Then

                            If strLocalAssociatedUsers <> "" Then
                                dicList.Remove(objMap.OutlookField)
                                dicList.Add(objMap.OutlookField, strLocalAssociatedUsers)
                            End If

                        ElseIf objMap.OutlookField = "Subject" Then

                            ' An empty subject keeps the first-pass value; otherwise the limited
                            ' local subject replaces it.
                            If strLocalSubject <> "" Then
                                strLocalSubject = mFileHandling.Get250CharactersLimitValue(strLocalSubject)
                                dicList.Remove(objMap.OutlookField)
                                dicList.Add(objMap.OutlookField, strLocalSubject)
                            End If

                        ElseIf objMap.OutlookField = "SenderContactNumber" Then

                            If strLocalCallerContactNumber <> "" Then

                                ' The caller object keeps the full number; only the dicList copy
                                ' is limited.
                                objCaller.BusinessPhone = strLocalCallerContactNumber

                                'Trim contact number to 250 characters 
                                strLocalCallerContactNumber = mFileHandling.Get250CharactersLimitValue(strLocalCallerContactNumber)
                                dicList.Remove(objMap.OutlookField)
                                dicList.Add(objMap.OutlookField, strLocalCallerContactNumber)
                            End If

                        ElseIf objMap.OutlookField = "SenderCompanyName" Then

                            If strLocalCallerCompanyName <> "" Then

                                ' The company name is set on the caller before it is limited, like
                                ' the email and contact number.
                                objCaller.Company = strLocalCallerCompanyName

                                'Trim company name to 250 characters 
                                strLocalCallerCompanyName = mFileHandling.Get250CharactersLimitValue(strLocalCallerCompanyName)
                                dicList.Remove(objMap.OutlookField)
                                dicList.Add(objMap.OutlookField, strLocalCallerCompanyName)
                            End If


                        End If

                    Else
                        'Specific issue tracker fields

                        If objMap.OutlookField = "ProblemCategory" Then
                            ' Each tracker-specific field always gets a key here, with "" when its
                            ' local value is empty.
                            If strLocalProblemCategory <> "" Then
                                strLocalProblemCategory = mFileHandling.Get250CharactersLimitValue(strLocalProblemCategory)
                                dicList.Add(objMap.OutlookField, strLocalProblemCategory)
                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If

                        ElseIf objMap.OutlookField = "ProblemType" Then
                            If strLocalProblemType <> "" Then
                                strLocalProblemType = mFileHandling.Get250CharactersLimitValue(strLocalProblemType)
                                dicList.Add(objMap.OutlookField, strLocalProblemType)
                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If

                        ElseIf objMap.OutlookField = "ProblemStatus" Then
                            If strLocalProblemStatus <> "" Then
                                strLocalProblemStatus = mFileHandling.Get250CharactersLimitValue(strLocalProblemStatus)
                                dicList.Add(objMap.OutlookField, strLocalProblemStatus)
                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If

                        ElseIf objMap.OutlookField = "Importance" Then
                            If strLocalImportance <> "" Then
                                strLocalImportance = mFileHandling.Get250CharactersLimitValue(strLocalImportance)
                                dicList.Add(objMap.OutlookField, strLocalImportance)
                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If


                        ElseIf objMap.OutlookField = "ServiceLevel" Then
                            If strLocalServiceLevel <> "" Then
                                strLocalServiceLevel = mFileHandling.Get250CharactersLimitValue(strLocalServiceLevel)
                                dicList.Add(objMap.OutlookField, strLocalServiceLevel)
                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If

                        ElseIf objMap.OutlookField = "AssociatedUsers" Then

                            ' Remove is called before Add so the entry is replaced if an earlier
                            ' step already added this key.
                            If strLocalAssociatedUsers <> "" Then
                                dicList.Remove(objMap.OutlookField)
                                dicList.Add(objMap.OutlookField, strLocalAssociatedUsers)
                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If


                        ElseIf objMap.OutlookField = "AssignTo" Then

                            ' Creates an empty collection so that Count and ToSharePointNames work
                            ' when auto-assignment added nobody.
                            If objTechnicians Is Nothing Then objTechnicians = New cTechnicians

                            ' A value of 0 stores technicians as SharePoint users. Their IDs are
                            ' fetched only when there is at least one technician; otherwise the
                            ' current SharePointTechnicianUsers is stored as it is.
                            If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then

                                ' get User IDs from SP and save into the ticket
                                If objTechnicians.dicList.Count > 0 Then
                                    SharePointTechnicianUsers = objTechnicians.GetSharePointUsers()
                                End If

                                dicList.Add(objMap.OutlookField, SharePointTechnicianUsers)

                            Else
                                'SharePoint Single or Multiple Lines of Text
                                SharePointTechniciansText = objTechnicians.ToSharePointNames()
                                dicList.Add(objMap.OutlookField, SharePointTechniciansText)
                            End If



                        ElseIf objMap.OutlookField = "DueDate" Then


                            ' A due date that fails IsValidDate is stored as "" instead of the raw
                            ' value.
                            If IsValidDate(DueDate) Then
                                dicList.Add(objMap.OutlookField, DueDate)

                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If

                        ElseIf objMap.OutlookField = "ResponseDate" Then

                            ' Handled the same way as DueDate, using ResponseDate.
                            If IsValidDate(ResponseDate) Then
                                dicList.Add(objMap.OutlookField, ResponseDate)

                            Else
                                dicList.Add(objMap.OutlookField, "")
                            End If


                        End If
                    End If
                End If


            Next

            objMap = Nothing

            objTemp = Nothing

        End If

        ' Returns the ticket ID. When an error reaches ErrorHandler, the function returns its
        ' default 0, although the TicketID field keeps the value read earlier.
        Return TicketID

Exit Function

ErrorHandler:
        ' Reports the error; dicList keeps the entries added before it.
        subGlobalErrorHandler(Err, Erl(), "TicketData.LoadFromItem", "")

    End Function


    ''' <summary>
    ''' Lists the mail fields that FromMailItem copies; any other name returns False.
    ''' </summary>
    Private Function IsStaticMailFields(strField As String) As Boolean
        On Error GoTo ErrorHandler
        IsStaticMailFields = False
        Select Case strField
            Case "SentOn", "ReceivedTime", "To", "CC", "BCC", "ConversationTopic",
                 "ReplyRecipientNames", "Categories", "BillingInformation"


                IsStaticMailFields = True

        End Select

        Exit Function

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "TicketData.IsStaticMailFields", "")


    End Function


    ''' <summary>
    ''' A field counts as tracker-specific if it is in the fixed list, or if it equals "CL_" plus
    ''' the name of a team custom list, or "CF_" plus the name of a team custom field. For example,
    ''' a custom list "Region" matches "CL_Region".
    ''' </summary>
    Private Function IsIssueTrackerSpecificField(ByVal strField As String) As Boolean


        On Error GoTo ErrorHandler

        IsIssueTrackerSpecificField = False

        Select Case strField

            Case "Rate", "ProblemCategory", "ProblemType", "ProblemStatus", "AssignTo", "DueDate", "TimeSpent", "ServiceLevel",
                 "ResponseDate", "FirstResponseTime", "Importance", "CompletedBy", "Rejected", "Resolved"

                IsIssueTrackerSpecificField = True

            Case Else


                Dim blnCustomFieldFound As Boolean = False
                ' if not found check for custom list to read ticket type 
                If objTeamSettings.objCustomLists.DicList.Count > 0 Then
                    Dim strName As String
                    Dim objCustomList As cSingleList

                    For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
                        ' The flag is set only on a match, which then leaves the loop at once.
                        blnCustomFieldFound = False
                        strName = ("CL_" & objCustomList.ListName)

                        If strName = strField Then
                            blnCustomFieldFound = True
                            IsIssueTrackerSpecificField = True
                            Exit For
                        End If

                    Next

                End If

                ' Custom fields are searched only when no custom list matched.
                If blnCustomFieldFound = False Then
                    ' if not found check in custom fields 
                    If objTeamSettings.objCustomFields.dicList.Count > 0 Then
                        Dim objCustomField As cCustomField
                        Dim strName As String


                        For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
                            blnCustomFieldFound = False
                            strName = ("CF_" & objCustomField.Name)

                            If strName = strField Then
                                blnCustomFieldFound = True
                                IsIssueTrackerSpecificField = True
                                Exit For
                            End If

                        Next

                    End If

                End If
                ' Makes the result False when neither the custom lists nor the custom fields
                ' matched.
                If blnCustomFieldFound = False Then
                    IsIssueTrackerSpecificField = False
                End If

        End Select

        Exit Function

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "TicketData.IsIssueTrackerSpecificField", "")


    End Function

End Class
