Imports System.Linq
Imports System.Net
Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTrackerHelper

''' <summary>
''' Module entry point for the background check. Each of the four module-level Collections is reused
''' per configured list. A check fills one with the current list's tickets, passes it to the batch
''' update, then clears it before the next list.
''' </summary>
Module mMain
    'a collection of DUE DATE tickets.
    Public dicDueDateDictionaryOfAllLists As New Collection

    'a collection of RESPONSE DATE tickets.
    Public dicRespondDateDictionaryOfAllLists As New Collection

    'a collection of SLA Breach Due Time tickets.
    Public dicSLABreachDueTimeDictionaryOfAllLists As New Collection

    'a collection of SLA Breach Response Time tickets.
    Public dicSLABreachResponseTimeDictionaryOfAllLists As New Collection

    Sub Main()
        On Error GoTo ErrorHandler

        ' Command() holds the text after the executable name. When it is empty, the parameter file
        ' in the Windows temp folder is tried, then the registry value "ProcessParameters".
        Dim strarguments As String = Command()

        If strarguments = "" Then
            '-------------------------------------------------------------------------
            'read parameter file from temp folder
            Dim strFileNameParameters As String = ""

            ' The trailing slash is stripped from the temp path first, so appending
            ' "\parameters.txt" never gives a doubled separator.
            strFileNameParameters = mCommonCodes.fncClearEndSlash(mDownloadFilesFromWWW.GetWindowsTempFolder()) & "\parameters.txt"

            If My.Computer.FileSystem.FileExists(strFileNameParameters) Then
                strarguments = My.Computer.FileSystem.ReadAllText(strFileNameParameters)

                ' From here a failed delete, such as a locked file or missing permission, is
                ' ignored, and the run goes on with the text already read.
                On Error Resume Next
                ' The file is deleted permanently after one read. A later launch without a new
                ' file falls back to the registry value.
                My.Computer.FileSystem.DeleteFile(strFileNameParameters) ' one argument: Mono's three-argument DeleteFile looks for a directory and fails

                ' An empty file is treated like a missing one. The registry value is tried, and if
                ' that is empty too, a message is shown and the process stops.
                If strarguments = "" Then
                    'read from registry
                    strarguments = Trim$(mCommonCodes.ReadSettingFromRegistry("", "ProcessParameters", ""))
                    If strarguments = "" Then
                        ' End terminates the whole process at once; no check runs and the error
                        ' handler is not reached.
                        MsgBox("Invalid command!" & vbNewLine & "Empty Parameter File", vbCritical, "PeldeNor Issue Tracker Helper")
                        End
                    End If
                End If
            Else
                'read from registry
                strarguments = Trim$(mCommonCodes.ReadSettingFromRegistry("", "ProcessParameters", ""))
                If strarguments = "" Then
                    MsgBox("Invalid command!" & vbNewLine & "Parameter File Exist Not", vbCritical, "PeldeNor Issue Tracker Helper")
                    End
                End If
            End If
        End If

        ' Restores normal error handling. Without it, the Resume Next set above would stay active
        ' and silently skip failing statements in the checks.
        On Error GoTo ErrorHandler

        ' The text is compared as read, and only the registry value is trimmed. Spaces or a line
        ' break around the command-line or file text stop the match, and the process exits without
        ' doing anything.
        If strarguments = "DoDueDateLapsedCheck" Then
            ' Set before any SharePoint request so later HTTPS connections in this process may
            ' negotiate TLS 1.0, 1.1 or 1.2.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

            InitializeLanguagePhrases()
            blnAddinMode = False

            intOutlookVersion = mCommonCodes.ReadSettingFromRegistry("", "intOutlookVersion", "0")
            objMySettings = New cMySettings
            ' Local settings must be loaded before the site URL is tested below and before team
            ' settings are read.
            objMySettings.ReadSettings()

            Bit64App = mOutlookCode.IsOutlook64Bit()

            ' A blank site URL means there is nothing to query, and the process ends quietly with
            ' no message.
            If Trim(objMySettings.SharePointSettingsSiteURL) <> "" Then
                '-------------------------------------------------------------------------
                'read team settings from SP
                objTeamSettings = New cTeamSettings()
                objTeamSettings.ReadSettingsData(True)

                ' All four checks are skipped when the session is not valid.
                blnValidSession = ValidSession.IsValidSession()
                ' Checks run in this order: SLA response, SLA due, response lapsed, due lapsed.
                ' Each has its own error handler, so an error inside one is reported there and the
                ' following checks still run. Each check uses its own tracking field, so one
                ' ticket can be mailed by several checks in the same run.
                If blnValidSession Then
                    '-------------------------------------------------------------------------
                    'perform notifications
                    '-------------------------------------------------------------------------
                    'PerformSLABreachResponseTimeCheck
                    PerformSLABreachResponseTimeCheck()

                    'PerformSLABreachDueTimeCheck
                    PerformSLABreachDueTimeCheck()

                    'PerformRespondDateLapsedCheck
                    PerformRespondDateLapsedCheck()

                    'PerformDueDateLapsedCheck
                    PerformDueDateLapsedCheck()
                End If
            End If
        End If

    Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.Main", "")
    End Sub

    ''' <summary>
    ''' Performs the SLABreachResponseTime check.
    ''' </summary>
    Private Sub PerformSLABreachResponseTimeCheck()
        On Error GoTo ErrorHandler
        'get tickets those have Service Level populated and The response time had exceeded


        Dim dicTicketCollection As Dictionary(Of String, cDataEmpty)
        Dim objValues As cDataEmpty
        Dim strUniqueXXX As String = ""

        '-------------------------------------------------------------------------
        'check if we need to perform this check
        If objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate = 0 Then
            ' A zero setting turns this check off entirely; no list is queried and no tracking
            ' flag is cleared.
            Exit Sub
        End If

        ' - Settings / Notifications / Notify supervisors on SLA Breach - check box
        '-------------------------------------------------------------------------
        'load all tickets from the all lists those have ResponseDate <= Now (with resume true)

        ' - if ticket-SLA is available 
        ' check if Responsetime is exceeded
        '  - if exeeded, send notification
        '   - move to next ticket

        'so get tickets for each list(s)

        For Each objConfiguredList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values()
            ' Lists without the TITSLAResponseTracking column are skipped. The query filters on it
            ' and the update clears it, so both need the column.
            If objConfiguredList.Mappings.dicList.ContainsKey("TITSLAResponseTracking") = False Then
                Continue For
            End If

            ' ServiceLevel and ResponseDate must be mapped too, because the query conditions use
            ' both fields.
            If objConfiguredList.Mappings.dicList.ContainsKey("ServiceLevel") = False Or objConfiguredList.Mappings.dicList.ContainsKey("ResponseDate") = False Then
                Continue For
            End If

            dicTicketCollection = GetTicketsWithSLABreachResponseTime(objConfiguredList)
            ' Nothing comes back when the connection could not be set up or the fetch failed, and
            ' an empty dictionary when nothing matched. Either way the list is skipped without any
            ' update.
            If dicTicketCollection Is Nothing Then
                Continue For
            End If
            If dicTicketCollection.Count <= 0 Then
                Continue For
            End If

            ' Every ticket is mailed before any flag is cleared. If the batch update later fails,
            ' the flags stay set and the same tickets are found and mailed again on the next run.
            For Each objValues In dicTicketCollection.Values
                ' Runs before strLocalServiceLevel is read and before the mail is sent.
                objValues.PopulateToLocalVariables()

                ' Tickets with an empty service level are neither mailed nor added to the
                ' collection. Their tracking flag stays set, so the query returns them again next
                ' run.
                If objValues.strLocalServiceLevel = "" Then
                    'this is not a SLA based mail item
                    Continue For
                End If

                'send notification
                SendEmailNotificationToSupervisorsOnSLABreachResponseTime(objValues)

                'get the unique.XXX.XXX value
                strUniqueXXX = objConfiguredList.PrefixCode & "-" & objValues.TicketID
                ' The Collection key is prefix code, dash, ticket ID, and the stored item is the
                ' bare ticket ID; prefix "HD" and ticket 42 give key "HD-42" holding 42. An
                ' existing key is skipped, because Add raises an error on a duplicate key.
                If dicSLABreachResponseTimeDictionaryOfAllLists.Contains(strUniqueXXX) = False Then
                    dicSLABreachResponseTimeDictionaryOfAllLists.Add(objValues.TicketID, strUniqueXXX)
                End If
            Next


            'after successful notification, update the field (TIT = SLA Resume Boolean)
            If dicSLABreachResponseTimeDictionaryOfAllLists.Count > 0 Then
                '-------------------------------------------------------------------------
                'update list items
                UpdateTITTrackingResumeBooleanFields(objConfiguredList, dicSLABreachResponseTimeDictionaryOfAllLists, "TITSLAResponseTracking", mSharePoint.enType2.NotifySLABreachRespondTime)
            End If

            ' Cleared after each list, so the next list's update receives only its own ticket IDs.
            dicSLABreachResponseTimeDictionaryOfAllLists.Clear()
        Next
    Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.PerformSLABreachResponseTimeCheck", "")
    End Sub

    ''' <summary>
    ''' Performs the SLABreachDueTime check.
    ''' </summary>
    Private Sub PerformSLABreachDueTimeCheck()
        On Error GoTo ErrorHandler
        'get tickets those have Service Level populated and The DueDateTime had exceeded


        Dim dicTicketCollection As Dictionary(Of String, cDataEmpty)
        Dim objValues As cDataEmpty
        Dim strUniqueXXX As String = ""

        '-------------------------------------------------------------------------
        'check if we need to perform this check
        If objTeamSettings.intNotifySupervisorsOnSLABreachDueDate = 0 Then
            ' Same gate as the response-time check, driven by the due-date SLA setting.
            Exit Sub
        End If

        ' - Settings / Notifications / Notify supervisors on SLA Breach - check box
        '-------------------------------------------------------------------------
        'load all tickets from the all lists those have DueDate <= Now (with resume true)

        ' - if ticket-SLA is available 
        ' check if duedatetime is exceeded
        '  - if exeeded, send notification
        '   - move to next ticket

        'so get tickets for each list(s)

        For Each objConfiguredList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values()
            ' Lists without the TITSLADueTracking column are skipped; it is both a query condition
            ' and the field cleared afterwards.
            If objConfiguredList.Mappings.dicList.ContainsKey("TITSLADueTracking") = False Then
                Continue For
            End If

            ' ServiceLevel must be mapped because the query requires it to be non-null.
            If objConfiguredList.Mappings.dicList.ContainsKey("ServiceLevel") = False Then
                Continue For
            End If

            dicTicketCollection = GetTicketsWithSLABreachDueTime(objConfiguredList)
            ' As in the response-time check, Nothing or an empty dictionary means no tickets and
            ' no update for this list.
            If dicTicketCollection Is Nothing Then
                Continue For
            End If
            If dicTicketCollection.Count <= 0 Then
                Continue For
            End If

            ' Mail goes out for all tickets before the flags are cleared in one batch. A failed
            ' update leaves the flags set, and the tickets are mailed again next run.
            For Each objValues In dicTicketCollection.Values
                objValues.PopulateToLocalVariables()

                ' An empty service level means no mail and no flag change, so the ticket is picked
                ' up again next run.
                If objValues.strLocalServiceLevel = "" Then
                    'this is not a SLA based mail item
                    Continue For
                End If

                'send notification
                SendEmailNotificationToSupervisorsOnSLABreachDueTime(objValues)

                'get the unique.XXX.XXX value
                strUniqueXXX = objConfiguredList.PrefixCode & "-" & objValues.TicketID
                ' The key is "prefix-ID" (for example "HD-42") and the item is the ID. Duplicates
                ' are skipped because Collection.Add rejects an existing key.
                If dicSLABreachDueTimeDictionaryOfAllLists.Contains(strUniqueXXX) = False Then
                    dicSLABreachDueTimeDictionaryOfAllLists.Add(objValues.TicketID, strUniqueXXX)
                End If
            Next


            'after successful notification, update the field (TIT = SLA Resume Boolean)
            If dicSLABreachDueTimeDictionaryOfAllLists.Count > 0 Then
                '-------------------------------------------------------------------------
                'update list items
                UpdateTITTrackingResumeBooleanFields(objConfiguredList, dicSLABreachDueTimeDictionaryOfAllLists, "TITSLADueTracking", mSharePoint.enType2.NotifySLABreachRespondTime)
            End If

            ' Emptied per list so IDs from one list are never sent with another list's update.
            dicSLABreachDueTimeDictionaryOfAllLists.Clear()
        Next
    Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.PerformSLABreachDueTimeCheck", "")
    End Sub

    ''' <summary>
    ''' Performs the respond date lapsed check.
    ''' </summary>
    Private Sub PerformRespondDateLapsedCheck()
        On Error GoTo ErrorHandler

        'get tickets those have respond date lapsed
        Dim dicTicketCollection As Dictionary(Of String, cDataEmpty)
        Dim objValues As cDataEmpty
        Dim strUniqueXXX As String = ""

        '-------------------------------------------------------------------------
        'check if we need to perform this check
        If objTeamSettings.intNotifyTechniciansOnRespondDateLapsed = 0 And objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse = 0 Then
            'not used at all, exit from here. Don't waste time
            Exit Sub
        End If
        'else, one of either stakeholders or technician notification is enabled at least
        '-------------------------------------------------------------------------
        'load all tickets from the all lists those have ResponseDate <= Now (with resume true)

        ' - if ticket is marked as resolved, skip it.
        For Each objConfiguredList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values()
            ' Lists without the TITResponseDateTracking column are skipped; the query and the
            ' clearing update both use it.
            If objConfiguredList.Mappings.dicList.ContainsKey("TITResponseDateTracking") = False Then
                Continue For
            End If

            ' ResponseDate must be mapped because the query compares against it.
            If objConfiguredList.Mappings.dicList.ContainsKey("ResponseDate") = False Then
                Continue For
            End If

            'so get tickets for each list(s)
            dicTicketCollection = GetTicketsWithRespondDateLapsed(objConfiguredList)
            ' Nothing or an empty dictionary means no tickets; the list is skipped with no update.
            If dicTicketCollection Is Nothing Then
                Continue For
            End If
            If dicTicketCollection.Count <= 0 Then
                Continue For
            End If

            ' Reaching this loop means at least one of the technician or stakeholder settings is
            ' on. Both send routines are called for every ticket, and all tickets are mailed
            ' before the flags are cleared. There is no service-level filter here, so every
            ' returned ticket is mailed and flagged.
            For Each objValues In dicTicketCollection.Values
                objValues.PopulateToLocalVariables()

                'send notification
                SendEmailNotificationToTechnicianOnRespondDateLapsed(objValues)

                'send notification
                SendEmailNotificationToStakeHoldersOnResponseDateLapsed(objValues)


                'get the unique.XXX.XXX value
                strUniqueXXX = objConfiguredList.PrefixCode & "-" & objValues.TicketID
                ' The key is "prefix-ID" and the item is the ticket ID. An existing key is skipped
                ' so Add never receives a duplicate.
                If dicRespondDateDictionaryOfAllLists.Contains(strUniqueXXX) = False Then
                    dicRespondDateDictionaryOfAllLists.Add(objValues.TicketID, strUniqueXXX)
                End If
            Next


            'after successful notification, update the field (TIT = SLA Resume Boolean)
            If dicRespondDateDictionaryOfAllLists.Count > 0 Then
                '-------------------------------------------------------------------------
                'update list items
                UpdateTITTrackingResumeBooleanFields(objConfiguredList, dicRespondDateDictionaryOfAllLists, "TITResponseDateTracking", mSharePoint.enType2.RespondDateLapse)
            End If

            ' Cleared per list so the next update carries only that list's IDs.
            dicRespondDateDictionaryOfAllLists.Clear()
        Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.PerformRespondDateLapsedCheck", "")
    End Sub


    ''' <summary>
    ''' Performs the due date lapsed check.
    ''' </summary>
    Private Sub PerformDueDateLapsedCheck()
        On Error GoTo ErrorHandler
        'get tickets those have due date lapsed
        Dim dicTicketCollection As Dictionary(Of String, cDataEmpty)
        Dim objValues As cDataEmpty
        Dim strUniqueXXX As String = ""

        '-------------------------------------------------------------------------
        'check if we need to perform this check
        If objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = 0 And objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed = 0 Then
            'not used at all, exit from here. Don't waste time
            Exit Sub
        End If
        'else, one of either stakeholders or technician notification is enabled at least
        '-------------------------------------------------------------------------
        'load all tickets from the all lists those have DueDate <= Now (with resume true)

        ' - if ticket is marked as resolved, skip it.
        For Each objConfiguredList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values()
            ' Lists without the TITDueDateTracking column are skipped; it is a query condition and
            ' the field cleared afterwards.
            If objConfiguredList.Mappings.dicList.ContainsKey("TITDueDateTracking") = False Then
                Continue For
            End If

            'so get tickets for each list(s)
            dicTicketCollection = GetTicketsWithDueDateLapsed(objConfiguredList)
            ' Nothing or an empty dictionary means no tickets and no update for this list.
            If dicTicketCollection Is Nothing Then
                Continue For
            End If
            If dicTicketCollection.Count <= 0 Then
                Continue For
            End If

            ' Same order as the other checks. Both routines are called for every ticket, and the
            ' flags are cleared only after the loop.
            For Each objValues In dicTicketCollection.Values
                objValues.PopulateToLocalVariables()

                'send notification
                SendEmailNotificationToTechnicianOnDueDateLapsed(objValues)

                'send notification
                SendEmailNotificationToStakeHoldersOnDueDateLapsed(objValues)


                'get the unique.XXX.XXX value
                strUniqueXXX = objConfiguredList.PrefixCode & "-" & objValues.TicketID
                ' The key is "prefix-ID" and the item is the ticket ID; duplicates are skipped.
                If dicDueDateDictionaryOfAllLists.Contains(strUniqueXXX) = False Then
                    dicDueDateDictionaryOfAllLists.Add(objValues.TicketID, strUniqueXXX)
                End If
            Next


            'after successful notification, update the field (TIT = SLA Resume Boolean)
            If dicDueDateDictionaryOfAllLists.Count > 0 Then
                '-------------------------------------------------------------------------
                'update list items
                UpdateTITTrackingResumeBooleanFields(objConfiguredList, dicDueDateDictionaryOfAllLists, "TITDueDateTracking", mSharePoint.enType2.DueDateLapse)
            End If

            ' Cleared per list so IDs never carry over to the next list's update.
            dicDueDateDictionaryOfAllLists.Clear()
        Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.PerformDueDateLapsedCheck", "")
    End Sub

#Region "Update Boolean-TIT-Tracking Fields"
    ''' <summary>
    ''' Updates the TIT tracking resume boolean fields.
    ''' </summary>
    ''' <param name="objConfiguredList">The obj configured list.</param>
    ''' <param name="colItems">The col items.</param>
    ''' <param name="BooleanFieldName">Name of the boolean field.</param>
    ''' <param name="intType">Type of the int.</param>
    Public Sub UpdateTITTrackingResumeBooleanFields(ByVal objConfiguredList As cConfiguredList, ByVal colItems As Collection, ByVal BooleanFieldName As String, ByVal intType As mSharePoint.enType2)
        ' Builds one field set that is applied to every ticket ID in colItems. The tracking flag
        ' is set to "0" and the status to the one configured for this kind of notification. The
        ' queries require flag = 1, so clearing it stops the ticket from being returned again.
        On Error GoTo ErrorHandler
        Dim intTick As Integer = 0
        Dim dicFieldNamesAndValues As New Dictionary(Of String, cNameValuePair)
        Dim objNameValuePair As cNameValuePair

        '-------------------------------------------------------------------------
        'creating the collection of fields to be updated
        objNameValuePair = New cNameValuePair
        With objNameValuePair
            ' The flag column is used by its given name rather than through
            ' GetSharePointFieldName, matching how the queries name it.
            .FieldName = BooleanFieldName
            .FieldValue = "0"
        End With
        ' Dictionary keys are field names. The mapped ProblemStatus name below must differ from
        ' the flag name, or the second Add raises an error and nothing is updated.
        dicFieldNamesAndValues.Add(objNameValuePair.FieldName, objNameValuePair)

        Dim strStatusOfTicket As String = ""
        '-------------------------------------------------------------------------
        'should we update the status of ticket to something?
        Select Case intType
            ' Each notification type picks its own configured status. For any other type the
            ' status stays an empty string and is still written into the field set below.
            Case mSharePoint.enType2.DueDateLapse
                strStatusOfTicket = objTeamSettings.strStatusOfTicketOnDueTimeLapse
            Case mSharePoint.enType2.RespondDateLapse
                strStatusOfTicket = objTeamSettings.strStatusOfTicketOnResponseTimeLapse
            Case mSharePoint.enType2.NotifySLABreachRespondTime
                strStatusOfTicket = objTeamSettings.strStatusOfTicketOnSLABreach
        End Select

        'include the new status value to the collection
        '-------------------------------------------------------------------------
        objNameValuePair = New cNameValuePair
        With objNameValuePair
            ' Unlike the flag, the status column goes through the field-name mapping.
            .FieldName = mSharePoint.GetSharePointFieldName("ProblemStatus")
            .FieldValue = strStatusOfTicket
        End With
        dicFieldNamesAndValues.Add(objNameValuePair.FieldName, objNameValuePair)

        ' The batch call takes no list argument, so the target list is set in the shared variables
        ' first.
        objVariables.objSelectedConfigureList = objConfiguredList
        '-------------------------------------------------------------------------
        'update list items
        mSharePoint.UpdateTITTrackingResumeBooleanFieldsInBatch(colItems, dicFieldNamesAndValues)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.Main.UpdateTITTrackingResumeBooleanFields", "")
    End Sub
#End Region


#Region "SLABreach - Response Time"
    ''' <summary>
    ''' Gets the tickets with SLA breach response time.
    ''' </summary>
    ''' <param name="objConfiguredList">The obj configured list.</param>
    ''' <returns>System.Collections.Generic.Dictionary(Of System.String, PeldeNor.IssueTrackerHelper.cDataEmpty).</returns>
    Public Function GetTicketsWithSLABreachResponseTime(ByVal objConfiguredList As cConfiguredList) As Dictionary(Of String, cDataEmpty)
        ' Returns the unresolved tickets of one configured list that have a service level, a
        ' response date before now and the TITSLAResponseTracking flag set, keyed by ticket ID as
        ' a string. Returns Nothing when the connection cannot be set up or an error reaches the
        ' handler, and an empty dictionary when nothing qualifies.
        On Error GoTo ErrorHandler

        'ServiceLevel IsNotNull AND ResponseDate < Now
        '(read ResponseDate - contract hours)

        '-------------------------------------------------------------------------
        'initialize object declarations
        Dim varItems As IList(Of ListItem) = Nothing

        'get ticket properties of the folder
        Dim lstFields As New List(Of String)
        Dim strQuery As String
        Dim dicValues As New Dictionary(Of String, cDataEmpty)

        Dim objDataEmpty As cDataEmpty
        Dim objMapping As cMapping
        Dim varColumnString As Object
        Dim intTicketID As Integer = 0
        Dim UniqueID As String = ""
        Dim objSharePointConnection As cSharePointConnection = Nothing
        Dim blnQueryFilterLimitationsExist As Boolean = False
        Dim blnRowLimitExceeded As Boolean = False
        Dim lngTicketCount As Long

        ' Sets the shared selected list; the mapping loops below read the list from there, and it
        ' stays set to this list after return.
        objVariables.objSelectedConfigureList = objConfiguredList

        objSharePointConnection = mSharePoint.AssignSharePointPathAndName(mSharePoint.OperationMode.ListTickets, False)

        ' Exits with the return value still Nothing, which callers test for.
        If objSharePointConnection Is Nothing Then
            '-------------------------------------------------------------------------
            'default prefixcode assigned object has failed to setup or retrieve the source
            Exit Function
        End If

        'fill in properties
        lstFields.Add("ID")
        ' "ID" is requested first, then every mapped SharePoint field, so each returned item
        ' carries its ID plus all mapped values.
        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
            lstFields.Add(objMapping.SharePointField)
        Next

        ' A CAML <And> takes exactly two conditions, so three nested <And> tags join four: ((not
        ' resolved AND service level set) AND response date before now) AND tracking flag = 1.
        ' Opening and closing tags must stay balanced when a condition is added or removed.
        strQuery = "<Query><Where><And><And><And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
        strQuery = strQuery & "</And>"
        ' Now() is local time, taken once when the query is built.
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now(), "<", True)
        strQuery = strQuery & "</And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator("TITSLAResponseTracking", "1", "Boolean", "=", False)
        strQuery = strQuery & "</And></Where></Query>"

        ' With an empty server path nothing is fetched, and an empty dictionary is returned.
        If objSharePointConnection.ServerPath <> "" Then
            'get items from the list
            varItems = objSharePointConnection.GetListItems2(lstFields, strQuery, blnQueryFilterLimitationsExist, blnRowLimitExceeded, False)

            ' Items are collected only when this flag comes back True; otherwise the empty
            ' dictionary is returned.
            If blnQueryFilterLimitationsExist = True Then
                If varItems IsNot Nothing Then
                    '---------------------------------------------------------------------------------------------------------------------
                    'success:retrieved data
                    If varItems.Count > 0 Then
                        '------------------------------------------------------------------------------------------------------
                        'apply filter to eliminate records out of scope
                        If blnRowLimitExceeded Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'still not returning proper results, so filter the items using LINQ
                            varItems = ApplyFiltersPostProcessingSLABreachResponseTime(varItems)
                        End If

                        ' When the row limit was exceeded, the conditions were applied again in
                        ' memory. That filter returns Nothing for no matches or on failure, hence
                        ' this second check.
                        If varItems IsNot Nothing Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'QUERY RETURNED SOME ITEMS
                            If varItems.Count > 0 Then
                                '-------------------------------------------------------------------------------------------------------------
                                'iterate through each result
                                For Each objListItem As ListItem In varItems
                                    lngTicketCount = lngTicketCount + 1

                                    objDataEmpty = New cDataEmpty

                                    'assign TicketID and UniqueID
                                    intTicketID = mCommonCodes.fncNZ(objListItem.FieldValues.Item("ID"), VariantType.Integer)

                                    '-------------------------------------------------------------------------------------------------------------
                                    'iterate through each field in the listitem collection
                                    For Each strColumnName As String In objListItem.FieldValues.Keys
                                        '-------------------------------------------------------------------------------------------------------------
                                        'check if the current sharepoint column value is definded in the mapping
                                        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
                                            ' Only mapped columns are copied, keyed by the Outlook
                                            ' field name. Exit For stops at the first mapping for
                                            ' this column, so if two mappings share a column only
                                            ' the first Outlook name gets the value.
                                            If strColumnName = objMapping.SharePointField Then
                                                '-------------------------------------------------------------------------------------------------------------
                                                'get the value
                                                varColumnString = objListItem.FieldValues.Item(strColumnName)

                                                '-------------------------------------------------------------------------------------------------------------
                                                'add the outlook field name and the value received from SharePoint field to the collection
                                                objDataEmpty.dicList.Add(objMapping.OutlookField, varColumnString)

                                                Exit For
                                            End If
                                        Next
                                    Next

                                    ' The integer ID becomes the string key (42 becomes "42"). If
                                    ' an ID repeats, the first item is kept.
                                    If intTicketID > 0 Then
                                        If dicValues.ContainsKey(intTicketID) = False Then
                                            objDataEmpty.TicketID = intTicketID
                                            dicValues.Add(intTicketID, objDataEmpty)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If

        End If
        Return dicValues
        Exit Function
ErrorHandler:
        ' An error here leaves the return value Nothing, which the caller treats like a failed
        ' connection.
        subGlobalErrorHandler(Err, Erl, "Process.Main.GetTicketsWithSLABreachResponseTime", "")
    End Function

    ''' <summary>
    ''' Applies the filters post processing SLA breach response time.
    ''' </summary>
    ''' <param name="varItems">The items which are listed in list items.</param>
    ''' <returns></returns>
    Private Function ApplyFiltersPostProcessingSLABreachResponseTime(ByVal varItems As IEnumerable(Of ListItem)) As List(Of ListItem)
        '-----------------------------------------------------------------------------------------------------
        'get only unresolved tickets (usually the resolved field is set true when the ticket is resolved or closed
        '-----------------------------------------------------------------------------------------------------
        Dim lstItems As List(Of ListItem) = Nothing
        Dim varColl As IEnumerable(Of ListItem) = Nothing

        ' Repeats the CAML conditions in memory. Under VB conversion a SharePoint Boolean True
        ' compares as -1, so <> -1 keeps unresolved items and = -1 keeps items whose tracking flag
        ' is set.
        Try
            'ServiceLevel IsNotNull AND ResponseDate < Now
            '(read ResponseDate - contract hours)
            varColl = varItems.Where(Function(tt) ((tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("Resolved")) <> -1) And _
                                                   (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("ServiceLevel")) <> "") And _
                                                   (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("ResponseDate")) < Now)) And _
                                                   tt.FieldValues.Item("TITSLAResponseTracking") = -1)
        Catch ex As Exception
            MsgBox("Exception occured (ApplyFiltersPostProcessingSLABreachResponseTime): " & ex.Message)
        End Try

        ' Nothing is returned both when no item matches and when the filter raised an error.
        If varColl IsNot Nothing Then
            If varColl.Count > 0 Then
                lstItems = varColl.ToList
            End If
        End If
        If varColl IsNot Nothing Then
            varColl = Nothing
        End If

        Return lstItems
    End Function
#End Region


#Region "SLABreach - Due Time"
    ''' <summary>
    ''' Gets the tickets with SLA breach due time.
    ''' </summary>
    ''' <param name="objConfiguredList">The obj configured list.</param>
    ''' <returns>System.Collections.Generic.Dictionary(Of System.String, PeldeNor.IssueTrackerHelper.cDataEmpty).</returns>
    Public Function GetTicketsWithSLABreachDueTime(ByVal objConfiguredList As cConfiguredList) As Dictionary(Of String, cDataEmpty)
        ' Same as the response-time lookup, but tests DueDate before now and the TITSLADueTracking
        ' flag.
        On Error GoTo ErrorHandler

        'ServiceLevel IsNotNull AND DueDate < Now

        '-------------------------------------------------------------------------
        'initialize object declarations
        Dim varItems As IList(Of ListItem) = Nothing

        'get ticket properties of the folder
        Dim lstFields As New List(Of String)
        Dim strQuery As String
        Dim dicValues As New Dictionary(Of String, cDataEmpty)

        Dim objDataEmpty As cDataEmpty
        Dim objMapping As cMapping
        Dim varColumnString As Object
        Dim intTicketID As Integer = 0
        Dim UniqueID As String = ""
        Dim objSharePointConnection As cSharePointConnection = Nothing
        Dim blnQueryFilterLimitationsExist As Boolean = False
        Dim blnRowLimitExceeded As Boolean = False
        Dim lngTicketCount As Long

        ' Sets the shared selected list that the mapping loops below read.
        objVariables.objSelectedConfigureList = objConfiguredList

        objSharePointConnection = mSharePoint.AssignSharePointPathAndName(mSharePoint.OperationMode.ListTickets, False)

        ' Exits with the return value still Nothing, which callers test for.
        If objSharePointConnection Is Nothing Then
            '-------------------------------------------------------------------------
            'default prefixcode assigned object has failed to setup or retrieve the source
            Exit Function
        End If

        'fill in properties
        lstFields.Add("ID")
        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
            lstFields.Add(objMapping.SharePointField)
        Next

        ' Three nested binary <And>s join four conditions: ((not resolved AND service level set)
        ' AND due date before now) AND TITSLADueTracking = 1.
        strQuery = "<Query><Where><And><And><And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
        strQuery = strQuery & "</And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now(), "<", True)
        strQuery = strQuery & "</And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator("TITSLADueTracking", "1", "Boolean", "=", False)
        strQuery = strQuery & "</And></Where></Query>"

        ' An empty server path returns an empty dictionary.
        If objSharePointConnection.ServerPath <> "" Then
            'get items from the list
            varItems = objSharePointConnection.GetListItems2(lstFields, strQuery, blnQueryFilterLimitationsExist, blnRowLimitExceeded, False)

            ' Items are collected only when this flag comes back True.
            If blnQueryFilterLimitationsExist = True Then
                If varItems IsNot Nothing Then
                    '---------------------------------------------------------------------------------------------------------------------
                    'success:retrieved data
                    If varItems.Count > 0 Then
                        '------------------------------------------------------------------------------------------------------
                        'apply filter to eliminate records out of scope
                        If blnRowLimitExceeded Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'still not returning proper results, so filter the items using LINQ
                            varItems = ApplyFiltersPostProcessingSLABreachDueTime(varItems)
                        End If

                        ' After the in-memory refilter for an exceeded row limit, Nothing means no
                        ' matches or a filter error.
                        If varItems IsNot Nothing Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'QUERY RETURNED SOME ITEMS
                            If varItems.Count > 0 Then
                                '-------------------------------------------------------------------------------------------------------------
                                'iterate through each result
                                For Each objListItem As ListItem In varItems
                                    lngTicketCount = lngTicketCount + 1

                                    objDataEmpty = New cDataEmpty

                                    'assign TicketID and UniqueID
                                    intTicketID = mCommonCodes.fncNZ(objListItem.FieldValues.Item("ID"), VariantType.Integer)

                                    '-------------------------------------------------------------------------------------------------------------
                                    'iterate through each field in the listitem collection
                                    For Each strColumnName As String In objListItem.FieldValues.Keys
                                        '-------------------------------------------------------------------------------------------------------------
                                        'check if the current sharepoint column value is definded in the mapping
                                        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
                                            ' Only the first mapping for this SharePoint column
                                            ' receives the value.
                                            If strColumnName = objMapping.SharePointField Then
                                                '-------------------------------------------------------------------------------------------------------------
                                                'get the value
                                                varColumnString = objListItem.FieldValues.Item(strColumnName)

                                                '-------------------------------------------------------------------------------------------------------------
                                                'add the outlook field name and the value received from SharePoint field to the collection
                                                objDataEmpty.dicList.Add(objMapping.OutlookField, varColumnString)

                                                Exit For
                                            End If
                                        Next
                                    Next

                                    ' The ID becomes the string key, and a repeated ID keeps the
                                    ' first item.
                                    If intTicketID > 0 Then
                                        If dicValues.ContainsKey(intTicketID) = False Then
                                            objDataEmpty.TicketID = intTicketID
                                            dicValues.Add(intTicketID, objDataEmpty)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If

        End If
        Return dicValues
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.Main.GetTicketsWithSLABreachDueTime", "")
    End Function

    ''' <summary>
    ''' Applies the filters post processing SLA breach due time.
    ''' </summary>
    ''' <param name="varItems">The items which are listed in list items.</param>
    ''' <returns></returns>
    Private Function ApplyFiltersPostProcessingSLABreachDueTime(ByVal varItems As IEnumerable(Of ListItem)) As List(Of ListItem)
        '-----------------------------------------------------------------------------------------------------
        'get only unresolved tickets (usually the resolved field is set true when the ticket is resolved or closed
        '-----------------------------------------------------------------------------------------------------
        Dim lstItems As List(Of ListItem) = Nothing
        Dim varColl As IEnumerable(Of ListItem) = Nothing

        ' True compares as -1 here, mirroring the CAML Boolean conditions.
        Try
            'ServiceLevel IsNotNull AND DueDate < Now
            varColl = varItems.Where(Function(tt) ((tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("Resolved")) <> -1) And _
                                                   (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("ServiceLevel")) <> "") And _
                                                   (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("DueDate")) < Now)) And _
                                                   tt.FieldValues.Item("TITSLADueTracking") = -1)
        Catch ex As Exception
            MsgBox("Exception occured (ApplyFiltersPostProcessingSLABreachDueTime): " & ex.Message)
        End Try

        ' Nothing means no match or a filter error.
        If varColl IsNot Nothing Then
            If varColl.Count > 0 Then
                lstItems = varColl.ToList
            End If
        End If
        If varColl IsNot Nothing Then
            varColl = Nothing
        End If

        Return lstItems
    End Function


#End Region

#Region "Respond date lapsed related functions"
    ''' <summary>
    ''' Gets the tickets those have lapsed response date
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetTicketsWithRespondDateLapsed(ByVal objConfiguredList As cConfiguredList) As Dictionary(Of String, cDataEmpty)
        ' Returns unresolved tickets whose response date is before the cut-off and whose
        ' TITResponseDateTracking flag is set. The cut-off is now, or now plus the custom hours.
        On Error GoTo ErrorHandler

        '-------------------------------------------------------------------------
        'initialize object declarations
        Dim varItems As IList(Of ListItem) = Nothing

        'get ticket properties of the folder
        Dim lstFields As New List(Of String)
        Dim strQuery As String
        Dim dicValues As New Dictionary(Of String, cDataEmpty)

        Dim objDataEmpty As cDataEmpty
        Dim objMapping As cMapping
        Dim varColumnString As Object
        Dim intTicketID As Integer = 0
        Dim UniqueID As String = ""
        Dim objSharePointConnection As cSharePointConnection = Nothing
        Dim blnQueryFilterLimitationsExist As Boolean = False
        Dim blnRowLimitExceeded As Boolean = False
        Dim lngTicketCount As Long

        ' Sets the shared selected list that the mapping loops below read.
        objVariables.objSelectedConfigureList = objConfiguredList

        objSharePointConnection = mSharePoint.AssignSharePointPathAndName(mSharePoint.OperationMode.ListTickets, False)

        ' Exits with the return value still Nothing, which callers test for.
        If objSharePointConnection Is Nothing Then
            '-------------------------------------------------------------------------
            'default prefixcode assigned object has failed to setup or retrieve the source
            Exit Function
        End If

        'fill in properties
        lstFields.Add("ID")
        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
            lstFields.Add(objMapping.SharePointField)
        Next

        ' Two nested <And>s join three conditions: (not resolved AND response date before cut-off)
        ' AND tracking flag = 1.
        strQuery = "<Query><Where><And><And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)

        ' With a non-zero check setting, the cut-off moves by the custom hours. With 24 hours at
        ' 10:00 Monday, tickets due for response before 10:00 Tuesday qualify, up to a day early.
        ' A negative value selects only tickets that many hours overdue.
        If objTeamSettings.intRespondDateLapseCheck = 0 Then
            strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now(), "<", True)
        Else
            ' A failed read of the custom hours leaves the offset at 0, the same as the plain
            ' check. Err.Clear and the restored handler must follow before anything else can fail.
            On Error Resume Next
            Dim intHours As Integer = objTeamSettings.intRespondDateCustomHours
            If Err.Number <> 0 Then
                intHours = 0
            End If
            Err.Clear()
            On Error GoTo ErrorHandler
            strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), DateAdd(DateInterval.Hour, intHours, Now()), "<", True)
        End If

        strQuery = strQuery & "</And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator("TITResponseDateTracking", "1", "Boolean", "=", False)
        strQuery = strQuery & "</And></Where></Query>"

        ' An empty server path returns an empty dictionary.
        If objSharePointConnection.ServerPath <> "" Then
            'get items from the list
            varItems = objSharePointConnection.GetListItems2(lstFields, strQuery, blnQueryFilterLimitationsExist, blnRowLimitExceeded, False)

            ' Items are collected only when this flag comes back True.
            If blnQueryFilterLimitationsExist = True Then
                If varItems IsNot Nothing Then
                    '---------------------------------------------------------------------------------------------------------------------
                    'success:retrieved data
                    If varItems.Count > 0 Then
                        '------------------------------------------------------------------------------------------------------
                        'apply filter to eliminate records out of scope
                        If blnRowLimitExceeded Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'still not returning proper results, so filter the items using LINQ
                            varItems = ApplyFiltersPostProcessingRespondDateLapsed(varItems)
                        End If

                        ' After the in-memory refilter, Nothing means no matches or a filter
                        ' error.
                        If varItems IsNot Nothing Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'QUERY RETURNED SOME ITEMS
                            If varItems.Count > 0 Then
                                '-------------------------------------------------------------------------------------------------------------
                                'iterate through each result
                                For Each objListItem As ListItem In varItems
                                    lngTicketCount = lngTicketCount + 1

                                    objDataEmpty = New cDataEmpty

                                    'assign TicketID and UniqueID
                                    intTicketID = mCommonCodes.fncNZ(objListItem.FieldValues.Item("ID"), VariantType.Integer)

                                    '-------------------------------------------------------------------------------------------------------------
                                    'iterate through each field in the listitem collection
                                    For Each strColumnName As String In objListItem.FieldValues.Keys
                                        '-------------------------------------------------------------------------------------------------------------
                                        'check if the current sharepoint column value is definded in the mapping
                                        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
                                            ' Only the first mapping for this SharePoint column
                                            ' receives the value.
                                            If strColumnName = objMapping.SharePointField Then
                                                '-------------------------------------------------------------------------------------------------------------
                                                'get the value
                                                varColumnString = objListItem.FieldValues.Item(strColumnName)

                                                '-------------------------------------------------------------------------------------------------------------
                                                'add the outlook field name and the value received from SharePoint field to the collection
                                                objDataEmpty.dicList.Add(objMapping.OutlookField, varColumnString)

                                                Exit For
                                            End If
                                        Next
                                    Next

                                    ' The ID becomes the string key, and a repeated ID keeps the
                                    ' first item.
                                    If intTicketID > 0 Then
                                        If dicValues.ContainsKey(intTicketID) = False Then
                                            objDataEmpty.TicketID = intTicketID
                                            dicValues.Add(intTicketID, objDataEmpty)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If

        End If
        Return dicValues
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.Main.GetTicketsWithRespondDateLapsed", "")
    End Function

    ''' <summary>
    ''' Applies the filters post processing respond date lapsed.
    ''' </summary>
    ''' <param name="varItems">The items which are listed in list items.</param>
    ''' <returns></returns>
    Private Function ApplyFiltersPostProcessingRespondDateLapsed(ByVal varItems As IEnumerable(Of ListItem)) As List(Of ListItem)

        '-----------------------------------------------------------------------------------------------------
        'get only unresolved tickets (usually the resolved field is set true when the ticket is resolved or closed
        '-----------------------------------------------------------------------------------------------------
        Dim lstItems As List(Of ListItem) = Nothing
        Dim varColl As IEnumerable(Of ListItem) = Nothing

        Try
            ' Uses the same cut-off rule as the CAML query. Now() is evaluated per item, so the
            ' cut-off can move slightly while filtering.
            If objTeamSettings.intRespondDateLapseCheck = 0 Then
                'responsedate is before now
                varColl = varItems.Where(Function(tt) ((tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("Resolved")) <> -1) And _
                                                       (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("ResponseDate")) < Now())) And _
                                                       tt.FieldValues.Item("TITResponseDateTracking") = -1)
            Else
                ' The custom hours pass through fncNZ before the offset is applied.
                Dim intCustomValue As Integer = mCommonCodes.fncNZ(objTeamSettings.intRespondDateCustomHours, VariantType.Integer)
                'responsedate is before now plus the custom hours
                varColl = varItems.Where(Function(tt) ((tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("Resolved")) <> -1) And _
                                                       (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("ResponseDate")) < DateAdd(DateInterval.Hour, intCustomValue, Now()))) And _
                                                       tt.FieldValues.Item("TITResponseDateTracking") = -1)
            End If
        Catch ex As Exception
            MsgBox("Exception occured (ApplyFiltersPostProcessingRespondDateLapsed): " & ex.Message)
        End Try

        ' Nothing means no match or a filter error.
        If varColl IsNot Nothing Then
            If varColl.Count > 0 Then
                lstItems = varColl.ToList
            End If
        End If
        If varColl IsNot Nothing Then
            varColl = Nothing
        End If

        Return lstItems
    End Function
#End Region

#Region "Due date lapsed related functions"
    ''' <summary>
    ''' Gets the tickets those have past Due date
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetTicketsWithDueDateLapsed(ByVal objConfiguredList As cConfiguredList) As Dictionary(Of String, cDataEmpty)
        ' Returns unresolved tickets whose due date is before the cut-off and whose
        ' TITDueDateTracking flag is set. The cut-off is now, or now plus the custom hours.
        On Error GoTo ErrorHandler

        '-------------------------------------------------------------------------
        'initialize object declarations
        Dim varItems As IList(Of ListItem) = Nothing

        'get ticket properties of the folder
        Dim lstFields As New List(Of String)
        Dim strQuery As String
        Dim dicValues As New Dictionary(Of String, cDataEmpty)

        Dim objDataEmpty As cDataEmpty
        Dim objMapping As cMapping
        Dim varColumnString As Object
        Dim intTicketID As Integer = 0
        Dim UniqueID As String = ""
        Dim objSharePointConnection As cSharePointConnection = Nothing
        Dim blnQueryFilterLimitationsExist As Boolean = False
        Dim blnRowLimitExceeded As Boolean = False
        Dim lngTicketCount As Long

        ' Sets the shared selected list that the mapping loops below read.
        objVariables.objSelectedConfigureList = objConfiguredList

        objSharePointConnection = mSharePoint.AssignSharePointPathAndName(mSharePoint.OperationMode.ListTickets, False)

        ' Exits with the return value still Nothing, which callers test for.
        If objSharePointConnection Is Nothing Then
            '-------------------------------------------------------------------------
            'default prefixcode assigned object has failed to setup or retrieve the source
            Exit Function
        End If

        'fill in properties
        lstFields.Add("ID")
        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
            lstFields.Add(objMapping.SharePointField)
        Next

        ' Two nested <And>s join three conditions: (not resolved AND due date before cut-off) AND
        ' tracking flag = 1.
        strQuery = "<Query><Where><And><And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)

        ' With a non-zero check setting, the cut-off moves by the custom hours. With 8 hours at
        ' 09:00, tickets due before 17:00 that day qualify.
        If objTeamSettings.intDueDateLapseCheck = 0 Then
            strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now(), "<", True)
        Else
            ' A failed read of the custom hours leaves the offset at 0, the same as the plain
            ' check, before the handler is restored.
            On Error Resume Next
            Dim intHours As Integer = objTeamSettings.intDueDateCustomHours
            If Err.Number <> 0 Then
                intHours = 0
            End If
            Err.Clear()
            On Error GoTo ErrorHandler
            strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), DateAdd(DateInterval.Hour, intHours, Now()), "<", True)
        End If

        strQuery = strQuery & "</And>"
        strQuery = strQuery & mSharePoint.getQueryXMLLogicalOperator("TITDueDateTracking", "1", "Boolean", "=", False)
        strQuery = strQuery & "</And></Where></Query>"

        ' An empty server path returns an empty dictionary.
        If objSharePointConnection.ServerPath <> "" Then
            'get items from the list
            varItems = objSharePointConnection.GetListItems2(lstFields, strQuery, blnQueryFilterLimitationsExist, blnRowLimitExceeded, False)

            ' Items are collected only when this flag comes back True.
            If blnQueryFilterLimitationsExist = True Then
                If varItems IsNot Nothing Then
                    '---------------------------------------------------------------------------------------------------------------------
                    'success:retrieved data
                    If varItems.Count > 0 Then
                        '------------------------------------------------------------------------------------------------------
                        'apply filter to eliminate records out of scope
                        If blnRowLimitExceeded Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'still not returning proper results, so filter the items using LINQ
                            varItems = ApplyFiltersPostProcessingDueDateLapsed(varItems)
                        End If

                        ' After the in-memory refilter, Nothing means no matches or a filter
                        ' error.
                        If varItems IsNot Nothing Then
                            '-----------------------------------------------------------------------------------------------------------------
                            'QUERY RETURNED SOME ITEMS
                            If varItems.Count > 0 Then
                                '-------------------------------------------------------------------------------------------------------------
                                'iterate through each result
                                For Each objListItem As ListItem In varItems
                                    lngTicketCount = lngTicketCount + 1

                                    objDataEmpty = New cDataEmpty

                                    'assign TicketID and UniqueID
                                    intTicketID = mCommonCodes.fncNZ(objListItem.FieldValues.Item("ID"), VariantType.Integer)

                                    '-------------------------------------------------------------------------------------------------------------
                                    'iterate through each field in the listitem collection
                                    For Each strColumnName As String In objListItem.FieldValues.Keys
                                        '-------------------------------------------------------------------------------------------------------------
                                        'check if the current sharepoint column value is definded in the mapping
                                        For Each objMapping In objVariables.objSelectedConfigureList.Mappings.dicList.Values()
                                            ' Only the first mapping for this SharePoint column
                                            ' receives the value.
                                            If strColumnName = objMapping.SharePointField Then
                                                '-------------------------------------------------------------------------------------------------------------
                                                'get the value
                                                varColumnString = objListItem.FieldValues.Item(strColumnName)

                                                '-------------------------------------------------------------------------------------------------------------
                                                'add the outlook field name and the value received from SharePoint field to the collection
                                                objDataEmpty.dicList.Add(objMapping.OutlookField, varColumnString)

                                                Exit For
                                            End If
                                        Next
                                    Next

                                    ' The ID becomes the string key, and a repeated ID keeps the
                                    ' first item.
                                    If intTicketID > 0 Then
                                        If dicValues.ContainsKey(intTicketID) = False Then
                                            objDataEmpty.TicketID = intTicketID
                                            dicValues.Add(intTicketID, objDataEmpty)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If

        End If
        Return dicValues
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Process.Main.GetTicketsWithDueDateLapsed", "")
    End Function


    ''' <summary>
    ''' Applies the filters post processing due date lapsed.
    ''' </summary>
    ''' <param name="varItems">The items which are listed in list items.</param>
    ''' <returns></returns>
    Private Function ApplyFiltersPostProcessingDueDateLapsed(ByVal varItems As IEnumerable(Of ListItem)) As List(Of ListItem)

        '-----------------------------------------------------------------------------------------------------
        'get only unresolved tickets (usually the resolved field is set true when the ticket is resolved or closed
        '-----------------------------------------------------------------------------------------------------
        Dim lstItems As List(Of ListItem) = Nothing
        Dim varColl As IEnumerable(Of ListItem) = Nothing

        Try
            ' Same cut-off rule as the CAML query, with True compared as -1 and Now() evaluated
            ' per item.
            If objTeamSettings.intDueDateLapseCheck = 0 Then
                'duedate is before now
                varColl = varItems.Where(Function(tt) ((tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("Resolved")) <> -1) And _
                                                       (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("DueDate")) < Now())) And _
                                                       tt.FieldValues.Item("TITDueDateTracking") = -1)
            Else
                Dim intCustomValue As Integer = mCommonCodes.fncNZ(objTeamSettings.intDueDateCustomHours, VariantType.Integer)
                'duedate is before now plus the custom hours
                varColl = varItems.Where(Function(tt) ((tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("Resolved")) <> -1) And _
                                                       (tt.FieldValues.Item(mSharePoint.GetSharePointFieldName("DueDate")) < DateAdd(DateInterval.Hour, intCustomValue, Now()))) And _
                                                       tt.FieldValues.Item("TITDueDateTracking") = -1)
            End If
        Catch ex As Exception
            MsgBox("Exception occured (ApplyFiltersPostProcessingDueDateLapsed): " & ex.Message)
        End Try

        ' Nothing means no match or a filter error.
        If varColl IsNot Nothing Then
            If varColl.Count > 0 Then
                lstItems = varColl.ToList
            End If
        End If
        If varColl IsNot Nothing Then
            varColl = Nothing
        End If

        Return lstItems
    End Function
#End Region
End Module
