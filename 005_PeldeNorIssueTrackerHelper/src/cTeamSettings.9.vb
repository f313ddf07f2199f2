' Pushes locally held choice values (problem categories, types, statuses, service levels and
' custom lists) into the choice-field schemas of SharePoint lists, and writes single settings
' values to a SharePoint settings list. For each configured list in objConfiguredListsMail, the
' update methods build a dictionary of SPFieldUpdate entries keyed by SharePoint internal field
' name. They then pass it to one of the UpdateSharePointCaseFieldSchemaSPBatch overloads, which
' open a cSharePointConnection and call UpdateFieldSchemaOfListBatch once per list. The loops set
' the shared objSelectedConfigureList to each list in turn before resolving field names. Key-based
' helpers fetch a configured list from the same collection.
Imports Microsoft.SharePoint.Client

Partial Public Class cTeamSettings
    ''' <summary>
    ''' Each flag selects one field to rewrite on every configured list, and the KB list is handled
    ''' once after the loop. blnUpdated is declared outside the loop, so once any flag sets it, it
    ''' stays set for every later list in the same call.
    ''' </summary>
    Public Sub UpdateChoiceListsToSharePoint(blnIncludeProblemCategory As Boolean, blnIncludeProblemType As Boolean, blnIncludeStatus As Boolean, blnIncludeSLA As Boolean)
        Dim blnUpdated As Boolean = False
        Dim strValues As List(Of String) = Nothing
        Dim strSPField As String = ""

        On Error GoTo ErrorHandler

        Dim dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)
        Dim objFieldUpdate As SPFieldUpdate


        ' A fresh dictionary is built for each configured list, so each list gets exactly one
        ' batch schema call holding only its own fields.
        For Each ConfigureList As cConfiguredList In Me.objConfiguredListsMail.DicList.Values

            dicFieldsToUpdate = New Dictionary(Of String, SPFieldUpdate)

            ' The shared selected list is switched to the current list before any field name is
            ' looked up in this pass.
            objSelectedConfigureList = ConfigureList

            If blnIncludeProblemCategory Then
                blnUpdated = True

                strSPField = GetSharePointFieldName("ProblemCategory")

                strValues = Me.dicProblemCategories.ToListofString
                objFieldUpdate = New SPFieldUpdate
                With objFieldUpdate
                    .InternalName = strSPField
                    .DataType = FieldType.Choice
                    .ChoiceList = strValues
                    .MultipleValues = False
                    ' Fill-in is allowed when the team setting is nonzero, for example 1 gives
                    ' True and 0 gives False. Category and type share this one setting.
                    .FillInChoice = (objTeamSettings.intAllowOwnProblemCategoryTypeValue <> 0)
                    .blnMultiSelect = False
                End With

                ' Entries are keyed by internal name, so if two logical names resolve to the same
                ' SharePoint field, the first entry added wins and later ones are dropped.
                If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
                    dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
                End If
            End If

            If blnIncludeProblemType Then
                blnUpdated = True

                strSPField = GetSharePointFieldName("ProblemType")

                strValues = Me.dicProblemTypes.ToListOfString
                objFieldUpdate = New SPFieldUpdate
                With objFieldUpdate
                    .InternalName = strSPField
                    .DataType = FieldType.Choice
                    .ChoiceList = strValues
                    .MultipleValues = False
                    .FillInChoice = (objTeamSettings.intAllowOwnProblemCategoryTypeValue <> 0)
                    .blnMultiSelect = False
                End With

                If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
                    dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
                End If

            End If

            If blnIncludeStatus Then
                blnUpdated = True

                strSPField = GetSharePointFieldName("ProblemStatus")

                strValues = Me.dicProblemStatuses.ToListOfString
                objFieldUpdate = New SPFieldUpdate
                With objFieldUpdate
                    .InternalName = strSPField
                    .DataType = FieldType.Choice
                    .ChoiceList = strValues
                    .MultipleValues = False
                    ' Status uses its own fill-in setting, separate from the category/type
                    ' setting.
                    .FillInChoice = (objTeamSettings.intAllowOwnProblemStatusValue <> 0)
                    .blnMultiSelect = False
                End With

                If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
                    dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
                End If
            End If

            If blnIncludeSLA Then

                ' The service level field is only sent when the list's field text contains
                ' "ServiceLevel". InStr returns 0 when the text is absent, and it matches
                ' substrings, so any field name containing that text qualifies.
                If InStr(ConfigureList.strFields, "ServiceLevel") > 0 Then
                    blnUpdated = True

                    strSPField = GetSharePointFieldName("ServiceLevel")

                    strValues = Me.SLAs.ToListOfString
                    objFieldUpdate = New SPFieldUpdate
                    With objFieldUpdate
                        .InternalName = strSPField
                        .DataType = FieldType.Choice
                        .ChoiceList = strValues
                        .MultipleValues = False
                        ' Service level values are always closed choices, whatever the team
                        ' settings say.
                        .FillInChoice = False
                        .blnMultiSelect = False
                    End With

                    If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
                        dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
                    End If
                End If
            End If

            ' Importance is only rewritten alongside some other update and only when the list's
            ' fields mention "Importance". It always gets the fixed three values High, Normal and
            ' Low in that order.
            If blnUpdated Then
                If InStr(ConfigureList.strFields, "Importance") > 0 Then
                    strSPField = GetSharePointFieldName("Importance")

                    strValues = New List(Of String)
                    strValues.Add("High")
                    strValues.Add("Normal")
                    strValues.Add("Low")

                    objFieldUpdate = New SPFieldUpdate
                    With objFieldUpdate
                        .InternalName = strSPField
                        .DataType = FieldType.Choice
                        .ChoiceList = strValues
                        .MultipleValues = False
                        .FillInChoice = False
                        .blnMultiSelect = False
                    End With

                    If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
                        dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
                    End If
                End If
            End If


            ' A list with no selected fields makes no SharePoint call. After the batch is sent,
            ' the dictionary is cleared and released, and the next iteration creates a new one.
            If dicFieldsToUpdate.Count > 0 Then
                UpdateSharePointCaseFieldSchemaSPBatch(ConfigureList, dicFieldsToUpdate)
                dicFieldsToUpdate.Clear()
                dicFieldsToUpdate = Nothing
            End If

        Next
        strValues = Nothing

        ' The knowledge-base list receives only category and type values, and only when both its
        ' site URL and list name are non-empty. Its field names come from the KB-specific lookup,
        ' and fill-in is always off there.
        If blnIncludeProblemCategory Or blnIncludeProblemType Then

            If objTeamSettings.KBListSiteURL <> "" And objTeamSettings.KBListName <> "" Then

                dicFieldsToUpdate = New Dictionary(Of String, SPFieldUpdate)

                If blnIncludeProblemCategory Then
                    strSPField = GetSharePointFieldNameKB("ProblemCategory")

                    strValues = Me.dicProblemCategories.ToListofString
                    objFieldUpdate = New SPFieldUpdate
                    With objFieldUpdate
                        .InternalName = strSPField
                        .DataType = FieldType.Choice
                        .ChoiceList = strValues
                        .MultipleValues = False
                        .FillInChoice = False
                        .blnMultiSelect = False
                    End With

                    If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
                        dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
                    End If

                End If
                If blnIncludeProblemType Then
                    strSPField = GetSharePointFieldNameKB("ProblemType")

                    strValues = Me.dicProblemTypes.ToListOfString
                    objFieldUpdate = New SPFieldUpdate
                    With objFieldUpdate
                        .InternalName = strSPField
                        .DataType = FieldType.Choice
                        .ChoiceList = strValues
                        .MultipleValues = False
                        .FillInChoice = False
                        .blnMultiSelect = False
                    End With

                    If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
                        dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
                    End If

                End If

                If dicFieldsToUpdate.Count > 0 Then
                    ' The KB list is not a configured list, so the URL/name/GUID overload is used
                    ' to open its connection directly.
                    UpdateSharePointCaseFieldSchemaSPBatch(objTeamSettings.KBListSiteURL, objTeamSettings.KBListName, objTeamSettings.KBListGUID, dicFieldsToUpdate)
                    dicFieldsToUpdate.Clear()
                    dicFieldsToUpdate = Nothing
                End If
            End If


        End If



        Exit Sub
ErrorHandler:
        ' Any runtime error in the loops jumps here and ends the whole update, so lists not yet
        ' reached in the loop are left unchanged.
        subGlobalErrorHandler(Err, Erl(), "Global.UpdateChoiceListsToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Opens a new connection from the given site URL, list name and GUID, and returns the result
    ''' of the batch schema update. If an error is raised, the handler runs and the function ends
    ''' with the Boolean default, False.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSPBatch(siteURL As String, ListName As String, ListGUID As String, dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
        On Error GoTo ErrorHandler

        Dim objConnection As cSharePointConnection = Nothing
        objConnection = New cSharePointConnection(siteURL, ListName, ListGUID)

        If Not objConnection Is Nothing Then

            Return objConnection.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)
        Else
        End If
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.UpdateSharePointCaseFieldSchemaSPBatch(siteURL,ListName,ListGUID dicFieldsToUpdate)", "")
    End Function
    ''' <summary>
    ''' Gets its connection through mSharePoint.GetSharePointConnection using the configured list's
    ''' URL, name and GUID. When that returns Nothing, control reaches Exit Function and the result
    ''' is False.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSPBatch(objConfigureList As cConfiguredList, dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
        On Error GoTo ErrorHandler

        Dim objConnection As cSharePointConnection = Nothing
        objConnection = mSharePoint.GetSharePointConnection(objConfigureList.ListSiteURL, objConfigureList.ListName, objConfigureList.ListGUID, False)

        If Not objConnection Is Nothing Then

            Return objConnection.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)   'updates the field schema of the list

        Else
        End If
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.UpdateSharePointCaseFieldSchemaSPBatch(objConfigureList, dicFieldsToUpdate)", "")
    End Function

    ''' <summary>
    ''' Builds the same closed, single-value choice entry as the inline blocks above, with fill-in
    ''' off. It adds the entry to the caller's dictionary only if the key is new, so the first entry
    ''' for a field is kept.
    ''' </summary>
    Private Sub AddChoicepUpdateItem(strSPField As String, varList As List(Of String), ByRef dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate))
        On Error GoTo ErrorHandler
        Dim objFieldUpdate As New SPFieldUpdate

        'set for choice list

        With objFieldUpdate
            .InternalName = strSPField
            .DataType = FieldType.Choice
            .ChoiceList = varList
            .MultipleValues = False
            .FillInChoice = False
            .blnMultiSelect = False
        End With
        If Not dicFieldsToUpdate.ContainsKey(strSPField) Then
            dicFieldsToUpdate.Add(strSPField, objFieldUpdate)
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.AddChoicepUpdateItem", "")
    End Sub


    ''' <summary>
    ''' For each configured list, every custom list is mapped to a field name formed as "CL_" plus
    ''' the custom list's name. Its values are sent only when that name resolves and appears in the
    ''' list's mappings. For example, a custom list named Region is looked up as "CL_Region".
    ''' </summary>
    Public Sub UpdateCustomFieldsChoiceListsToSharePoint()
        On Error GoTo ErrorHandler

        Dim ChoiceVariant As List(Of String) = Nothing
        Dim strSPField As String = ""
        Dim objlist As cSingleList
        Dim blnOK As Boolean = False
        'for each custom list, check whether the list has a mapped field named CL_ plus the list name

        If objConfiguredListsMail.DicList.Count > 0 Then
            Dim dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)
            For Each objConfiguredList As cConfiguredList In objConfiguredListsMail.DicList.Values

                dicFieldsToUpdate = New Dictionary(Of String, SPFieldUpdate)

                objSelectedConfigureList = objConfiguredList


                If objCustomLists.DicList.Count > 0 Then

                    For Each objlist In objCustomLists.DicList.Values
                        strSPField = ""
                        ChoiceVariant = Nothing

                        ChoiceVariant = objlist.ToListOfString
                        'get the sharepoint field name from mapped fields
                        strSPField = GetSharePointFieldName("CL_" & objlist.ListName)
                        ' Both checks are needed: InStr returns 1 for an empty search string, so
                        ' without the empty test every unmapped custom list would pass. The
                        ' mapping check is a substring match on the mappings text.
                        If strSPField <> "" And InStr(objConfiguredList.Mappings.ToStringText, strSPField) > 0 Then
                            AddChoicepUpdateItem(strSPField, ChoiceVariant, dicFieldsToUpdate)
                        End If
                    Next


                End If


                ' One batch call per configured list, made only when at least one custom list
                ' matched.
                If dicFieldsToUpdate.Count > 0 Then
                    blnOK = UpdateSharePointCaseFieldSchemaSPBatch(objConfiguredList, dicFieldsToUpdate)
                End If
            Next
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.UpdateCustomFieldsChoiceListsToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Writes one name/value pair to the SharePoint settings list, and copies the team settings to
    ''' the registry only after that write succeeds. The function has no declared return type, so it
    ''' returns the Boolean result as an object, or Nothing if an error is handled.
    ''' </summary>
    Public Function SaveConfiguredList(strFieldName As String, strFieldValue As String)
        On Error GoTo ErrorHandler
        Dim blnOK As Boolean

        blnOK = saveValueToSharePointField(strFieldName, strFieldValue)

        If blnOK Then
            Call SaveTeamSettingsToRegistry()
        End If

        Return blnOK
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.SaveConfiguredList", "")
    End Function

    ''' <summary>
    ''' Wraps the single pair in a dictionary keyed by its field name, which is the shape
    ''' UpdateSettingsDataItem expects.
    ''' </summary>
    Public Function saveValueToSharePointField(strFieldName As String, strFieldValue As String)
        On Error GoTo ErrorHandler
        Dim dicItems As New Dictionary(Of String, cNameValuePair)

        Dim objMailBox As New cNameValuePair

        objMailBox.FieldName = strFieldName
        objMailBox.FieldValue = strFieldValue
        dicItems.Add(objMailBox.FieldName, objMailBox)

        Return UpdateSettingsDataItem(dicItems)

        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.saveValueToSharePointField", "")
    End Function

    ''' <summary>
    ''' Recreates the shared settings connection on each call, against the settings site and the
    ''' fixed list "TeamIssueTrackerSettings". Name and GUID are assigned again after construction.
    ''' </summary>
    Public Function UpdateSettingsDataItem(ByVal dicItems As Dictionary(Of String, cNameValuePair)) As Boolean
        On Error GoTo ErrorHandler

        objSettingsDataSharePoint = New cSharePointConnection(objMySettings.SharePointSettingsSiteURL, "TeamIssueTrackerSettings", objMySettings.SettingsListGUID)
        objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
        objSettingsDataSharePoint.ListGUID = objMySettings.SettingsListGUID
        Me.SettingsItemID = objMySettings.SettingsItemID
        ' A stored item ID of 0 is replaced with 1, so Me.SettingsItemID is never left at 0 after
        ' this step.
        If Me.SettingsItemID = 0 Then
            Me.SettingsItemID = 1
        End If
        Return objSettingsDataSharePoint.UpdateSettingsDataSP(dicItems)

        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.UpdateProjectDataSource", "")
    End Function


    ''' <summary>
    ''' Normalises the key through fncNZ before the lookup. It returns Nothing when the key is not
    ''' present in objConfiguredListsMail.
    ''' </summary>
    Public Function GetCommonConfigureListFromKey(strKey As String) As cConfiguredList
        On Error GoTo ErrorHandler
        Dim objList As cConfiguredList = Nothing
        Dim strListKey As String = fncNZ(strKey, VariantType.Char)
        objList = GetConfigureObjectFromDictionary(strListKey, objConfiguredListsMail)

        Return objList
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.GetCommonConfigureListFromKey", "")
    End Function
    ''' <summary>
    ''' Performs the same lookup as GetCommonConfigureListFromKey. The handler here returns Nothing
    ''' explicitly after reporting the error.
    ''' </summary>
    Public Function GetCommonConfigureListFromKey2(strKey As String) As cConfiguredList
        On Error GoTo ErrorHandler
        Dim strListKey As String = fncNZ(strKey, VariantType.Char)
        Dim objList As cConfiguredList = Nothing
        objList = GetConfigureObjectFromDictionary(strListKey, objConfiguredListsMail)
        GetCommonConfigureListFromKey2 = objList
        objList = Nothing
        Exit Function

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "TeamSettings.GetCommonConfigureListFromKey2", "")
        Return Nothing
    End Function
    Private Function GetConfigureObjectFromDictionary(strKey As String, objLists As cConfiguredLists) As cConfiguredList
        On Error GoTo ErrorHandler
        Dim strListKey As String = ""
        strListKey = fncNZ(strKey, VariantType.Char)
        ' From this point, errors no longer reach the handler below. Execution continues past
        ' them, so the caller receives whatever objList holds, which is Nothing unless the key was
        ' found.
        On Error Resume Next
        Dim objList As cConfiguredList = Nothing
        If objLists.DicList.ContainsKey(strListKey) Then
            objList = objLists.DicList.Item(strListKey)

        End If
        Return objList

        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Global.GetConfigureObjectFromDictionary", "")
    End Function

End Class
