' Turns Outlook toolbar actions into requests for external helper programs. Most methods first
' check the stored connection settings, then build a pipe-separated command string from the
' current user's name and e-mail plus fields for that action, and pass it to subExecute with a
' target program name. The ticket actions first work out the selected or opened mail and its
' folder. They keep only mails whose TicketID field is empty, and either send those entry IDs
' directly or hand them to a dialog where the user picks the ticket. A reply to a ticket's caller
' takes the ticket number and configured list from the mail subject, while the remaining methods
' open a document, a web page or a dialog.
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Module mMain

#Region "Public variables and constants "


#End Region

    ''' <summary>
    ''' Works in two modes: with blnExplorer False it reads the item open in the active inspector,
    ''' otherwise the active explorer's selection collection. The folder of that item, or of the
    ''' first selected item, becomes the source folder, and if none is found the explorer's current
    ''' folder is used instead. The collection and folder then go to
    ''' AddMailsToExistingSharePointTicket, with blnViaSearch passed through unchanged.
    ''' </summary>
    Public Sub AddSelectedItemsToExistingTicket(ByVal blnExplorer As Boolean, ByVal blnViaSearch As Boolean)
        'This Code will add one or more selected emails to an existing Issue Tracker ticket (SharePoint item)
        On Error GoTo Err_Handler

        Dim objColl As Object = Nothing
        Dim oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        Dim objSelection As Object = Nothing
        Dim ouaExplorer As Object = Nothing
        Dim ouaInspector As Object = Nothing

        'Valid session read
        If CheckIfConnectedToExistingSettings() = False Then Exit Sub


        'Get Selection
        If blnExplorer = False Then
            ' Resume Next set here, or at 44 in explorer mode, stays in force for the rest of the
            ' method, so failures in the later calls are skipped instead of reaching Err_Handler.
            On Error Resume Next

            ouaInspector = oua.ActiveInspector()
            objColl = ouaInspector.CurrentItem()
            ' Clearing Err lets the Nothing test below decide, since with no open inspector
            ' objColl stays Nothing.
            Err.Clear()

            If objColl IsNot Nothing Then
                oufFolder = objColl.Parent
            End If

            ' The reference is released only when intOutlookVersion is above 14; on 14 or lower it
            ' is just set to Nothing.
            If intOutlookVersion > 14 Then ReleaseCOM(ouaInspector)
            ouaInspector = Nothing

        Else
            'Explorer mode
            ouaExplorer = oua.ActiveExplorer()
            On Error Resume Next
            objColl = ouaExplorer.Selection
            Err.Clear()
            If objColl IsNot Nothing Then
                On Error Resume Next
                ' Outlook collections are 1-based, so Item(1) is the first selected item; with an
                ' empty selection this call raises, the error is cleared, objSelection stays
                ' Nothing and the folder comes from the fallback below.
                objSelection = objColl.Item(1)
                Err.Clear()
                If objSelection IsNot Nothing Then
                    On Error Resume Next
                    oufFolder = objSelection.Parent
                End If
                ReleaseCOM(objSelection)
                objSelection = Nothing
            End If
        End If

        'Alternative (Opened Email Selection)
        If oufFolder Is Nothing Then
            ' In inspector mode no explorer has been fetched yet, so one is requested only here,
            ' when an opened item's Parent could not be read.
            If ouaExplorer Is Nothing Then ouaExplorer = oua.ActiveExplorer()
            oufFolder = ouaExplorer.CurrentFolder
        End If

        ' Both values must be present; objColl is either an Outlook Selection (explorer mode) or a
        ' single item (inspector mode), which the called method tells apart with TypeOf.
        If Not objColl Is Nothing And Not oufFolder Is Nothing Then
            'Open Setting Selection
            AddMailsToExistingSharePointTicket(oufFolder, objColl, blnViaSearch)
        End If


        'Release Outlook COM reference
        If intOutlookVersion > 14 Then ReleaseCOM(ouaExplorer)
        ouaExplorer = Nothing

        oufFolder = Nothing

        ' The collection is released only after the called method has finished iterating it.
        ReleaseCOM(objColl)
        objColl = Nothing

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Main.AddSelectedItemsToExistingTicket", "")
    End Sub

    ''' <summary>
    ''' Collects the entry IDs of mails that can be attached, then either sends them straight to the
    ''' client program when blnViaSearch is True or opens frmOpenTicketID so the user picks the
    ''' ticket. An item qualifies only when IsUnSupportedEmailFormat returns True for it and its
    ''' TicketID field is empty, so mails already linked to a ticket are skipped.
    ''' </summary>
    Public Sub AddMailsToExistingSharePointTicket(ByVal oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal objSelections As Object, ByVal blnViaSearch As Boolean)
        On Error GoTo Err_Handler
        If objSelections Is Nothing Then Exit Sub


        Dim strTicketID As String = ""
        Dim strCommandParameters As String = ""
        Dim strEntryIDs As String = ""
        Dim strSourceFolderPath As String = ""

        'item/Mail
        strSourceFolderPath = Replace(oufFolder.FolderPath, " ", "*")
        If TypeOf (objSelections) Is Selection Then
            'Explorer multiple selected mails
            If objSelections IsNot Nothing Then
                ' Example: selecting mails A, B and C where B already has TicketID "12" gives
                ' strEntryIDs = A & vbCrLf & C, because the CrLf separator is inserted only from
                ' the second accepted ID on.
                For Each objItem In objSelections
                    If IsUnSupportedEmailFormat((objItem)) Then
                        strTicketID = GetFieldValueFromItem(objItem, "TicketID", VariantType.String, False)

                        'Make sure we don't use already assigned ones
                        If strTicketID = "" Then
                            If strEntryIDs = "" Then
                                strEntryIDs = objItem.EntryID
                            Else
                                strEntryIDs = strEntryIDs & vbCrLf & objItem.EntryID
                            End If
                        End If
                    End If
                Next
            End If
        Else
            'Inspector
            If IsUnSupportedEmailFormat((objSelections)) Then
                strTicketID = GetFieldValueFromItem(objSelections, "TicketID", VariantType.String, False)

                'Make sure we don't use already assigned ones
                If strTicketID = "" Then
                    strEntryIDs = objSelections.EntryID
                End If
            End If
        End If

        ' In search mode nothing is sent when no mail qualified; the command starts with code 4
        ' and ends with six empty fields after the encoded entry IDs.
        If blnViaSearch = True Then
            'Search mode
            If strEntryIDs <> "" Then
                'Reply with Long Settings
                strCommandParameters = "4" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(strSourceFolderPath) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & EncodeValue(strEntryIDs) & "||||||"

                'Forward Data to Client
                subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommandParameters, " ", "*"))
            End If

        Else
            'Explorer Or other single mail
            Dim frmData As frmOpenTicketID
            ' Unlike search mode, the dialog opens even when strEntryIDs is empty, and its
            ' parameters carry no leading command code.
            frmData = New frmOpenTicketID

            'Launch Form for Ticket ID data
            frmData.TicketOpenAdd = enTicketOpenAdd.AddToTicket

            ' Field order is user name, user e-mail, source folder path, store ID, folder entry ID
            ' and entry IDs; the names, path and ID list go through EncodeValue, while the two
            ' folder IDs are inserted as they are.
            strCommandParameters = EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(strSourceFolderPath) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & EncodeValue(strEntryIDs)

            'Launch the Explorer for office item data
            frmData.strCommandParameters = strCommandParameters
            ' The form is closed explicitly only after an OK result; with any other result it is
            ' just dereferenced.
            If frmData.ShowDialog() = Windows.Forms.DialogResult.OK Then
                frmData.Close()
            End If
            frmData = Nothing
        End If
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.AddMailsToExistingSharePointTicket", "")

    End Sub

    ''' <summary>
    ''' Sends a ReplyWithKB request for one selected or opened mail, identified by its store ID and
    ''' entry ID. It stops first with a message when no KB list URL is configured, using the admin
    ''' or the user wording depending on AdminMode.
    ''' </summary>
    Public Sub ReplyEmailWithSharePointKB(ByVal blnExplorer As Boolean)
        On Error GoTo Err_Handler

        'Reply with TeamIssueTrackerHelp.Manager Question/Answer
        Dim strStoreID As String
        Dim strEntryid As String
        Dim objItem As Object

        'Check Valid Session

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub


        'Check if an KB site list is configured in Settings / meaning that a KB site exists;
        'if not inform user and exit method
        If objTeamSettings.KBListSiteURL = "" Then
            If AdminMode() = False Then
                'User
                PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, TOOLBARNAME)
            Else
                'Admin
                PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, TOOLBARNAME)
            End If

            Exit Sub
        End If


        ' GetSelectedOutlookItem runs under Resume Next, so a failed lookup leaves objItem Nothing
        ' and the method ends silently.
        On Error Resume Next
        objItem = GetSelectedOutlookItem(blnExplorer, False)
        Err.Clear()

        If objItem IsNot Nothing Then
            If IsMailItem((objItem)) = True Then

                'Set parameters
                On Error Resume Next
                ' Errors are skipped while reading these IDs, so a value that cannot be read
                ' leaves the variable unset for the check below.
                strStoreID = objItem.Parent.StoreID
                strEntryid = objItem.EntryID
                On Error GoTo Err_Handler

                'Ticket Data
                Dim strCommandParameters As String

                ' A string never assigned is Nothing, which compares equal to an empty string in
                ' VB, so if either ID could not be read no request is sent.
                If strStoreID <> "" And strEntryid <> "" Then

                    ' The store and entry IDs go in without EncodeValue, and the string ends with
                    ' a trailing separator like the other requests.
                    strCommandParameters = "ReplyWithKB" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & strStoreID & "|" & strEntryid & "|"

                    'Forward Data to Client
                    subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommandParameters, " ", "*"))
                End If
            End If
        End If

        objItem = Nothing

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB", "")


    End Sub

    Public Sub SearchSharePointTickets()
        'This Code will Search in your team issue Tracker for a term specified by the user
        On Error GoTo Err_Handler

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        'Send Request
        Dim strCommandParameters As String
        ' Only the action name and the encoded user name and e-mail are sent; no search term is
        ' passed from here.
        strCommandParameters = "SearchTickets" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

        'Forward Data to Client
        subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommandParameters, " ", "*"))
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.CreateNewEmptySharePointKB", "")


    End Sub

    Public Sub ShowSummaryReportsFromSharePointTickets()
        On Error GoTo Err_Handler

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        'Send Request
        Dim strCommandParameters As String
        ' Same three-field layout as the search request, differing only in the action name.
        strCommandParameters = "ShowSummaryReports" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

        'Forward Data to Client
        subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommandParameters, " ", "*"))
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.ShowSummaryReportsFromSharePointTickets", "")


    End Sub

    Public Sub ShowOLAPSharePointTickets()
        'This Code will launch a utility providing various SharePoint Tickets OLAP info
        On Error GoTo Err_Handler

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        'Send Request
        Dim strCommandParameters As String
        ' This request goes to a different target program from the others and adds
        ' intOutlookVersion as a fourth field; for example, version 16 gives
        ' "ShowOLAPStatistics|<name>|<email>|16|" before spaces are replaced.
        strCommandParameters = "ShowOLAPStatistics" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & CType(intOutlookVersion, String) & "|"

        'Forward Data to Client
        subExecute("PeldeNor.TeamIssueTrackerOLAPManager", Replace(strCommandParameters, " ", "*"))
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.ShowOLAPSharePointTickets", "")


    End Sub

    Public Sub OpenHelpManual()
        On Error GoTo Err_Handler
        'Open Topic in which we show the manual in portable document format.
        Dim strPath As String

        ' The manual is looked for in the application folder; if the PDF file is absent, nothing
        ' opens and no message is shown.
        strPath = mFileHandling.GetAppFolderPath
        strPath = fncClearEndSlash(strPath) & "\IssueTrackerTeamHelp.pdf"
        If My.Computer.FileSystem.FileExists(strPath) Then
            'Launch File
            mFileHandling.ExecuteShell(strPath)
        End If

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Toolbar.OpenHelpManual", "")
    End Sub

    ''' <summary>
    ''' Delegates entirely to subLicenseInformationClient, which performs the settings check and
    ''' sends the Register request.
    ''' </summary>
    Public Sub subLicenseInformation()
        On Error GoTo Err_Handler
        'Get Team Decrypted Information
        subLicenseInformationClient()
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformation", "")
    End Sub

    Public Sub subLicenseInformationClient()
        On Error GoTo Err_Handler
        'Get Team Decrypted Information

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        'Send Request
        Dim strCommandParameters As String
        strCommandParameters = "Register" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

        'Forward Data to Client
        subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommandParameters, " ", "*"))
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformationClient", "")
    End Sub

    Public Sub subCheckSupportSubscription()
        On Error GoTo Err_Handler

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        Dim strCommandParameters As String

        strCommandParameters = "SupportSubscription" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

        ' This request is passed exactly as built, without the space-to-asterisk replacement the
        ' other senders apply.
        subExecute("PeldeNor.TeamIssueTrackerClient", strCommandParameters)

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.subCheckSupportSubscription", "")
    End Sub

    ''' <summary>
    ''' This and the next three link methods have no local error handler, so a failure in
    ''' ExecuteShell goes to the caller.
    ''' </summary>
    Public Sub subPurchaseLicenseNow()

        Dim hLink As String = "https://www.vendor.example/IssueTrackerSP/Purchase.asp"

        mFileHandling.ExecuteShell(hLink)
    End Sub

    Public Sub subVideoTours()

        Dim hLink As String = "https://www.vendor.example/IssueTrackerSP/TutorialClips.asp"

        mFileHandling.ExecuteShell(hLink)
    End Sub

    Public Sub subVisitProductPage()
        Dim hLink As String = "https://www.vendor.example/IssueTrackerSP/Default.asp"

        mFileHandling.ExecuteShell(hLink)
    End Sub

    Public Sub subKBSite()
        Dim hLink As String = "https://www.vendor.example/KB/index.php/issue-tracker-for-outlook-a-sharepoint"

        mFileHandling.ExecuteShell(hLink)
    End Sub

    ''' <summary>
    ''' Shows the about form modally and returns when the user closes it.
    ''' </summary>
    Public Sub showAboutDialog()
        Dim aboutdlg As New fAbout
        aboutdlg.ShowDialog()
    End Sub

    Public Sub ReadValidSession()
        On Error Resume Next

        'Valid Session
        blnValidSession = CType(ReadSettingFromRegistry("", "intSessionToken", "0"), Boolean)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Finds the ticket that the selected or opened mail belongs to from its subject, and asks the
    ''' client program to reply to that ticket's caller. GetIssueID must return a number above zero,
    ''' and the prefix code from the subject selects the configured mail list whose site URL and
    ''' list name form the key. If no prefix is found or no list matches, the key stays empty and
    ''' the request is still sent with only the ticket number.
    ''' </summary>
    Public Sub ReplyToCallerOfTicket(ByVal blnExplorer As Boolean)
        On Error GoTo Err_Handler

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        Dim objColl As Object = Nothing
        Dim strRootConfiguredKey As String = ""
        Dim objMAPIFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        Dim intTicketID As Integer = 0

        objColl = GetSelectedOutlookItem(blnExplorer, False)
        If objColl IsNot Nothing Then
            If IsMailItem((objColl)) Then
                On Error Resume Next
                ' Parent is read with errors skipped; an item without a readable folder leaves
                ' objMAPIFolder Nothing, and then nothing is sent.
                objMAPIFolder = objColl.Parent
                Err.Clear()
                'error handling on
                On Error GoTo Err_Handler
                If objMAPIFolder IsNot Nothing Then
                    'Get Ticket ID from Subject
                    intTicketID = GetIssueID(objColl.Subject)
                    If (intTicketID > 0) Then
                        'Get Configured list to by used
                        Dim objConfiguredList As cConfiguredList
                        Dim blnReplyToCaller As Boolean
                        Dim prefixCode As String = GetIssuePrefixCode(objColl.Subject, blnReplyToCaller)
                        If prefixCode <> "" Then
                            'Get Configured List for the Prefix Code
                            On Error Resume Next
                            ' Resume Next stays active from here on, including the call to
                            ' subReplyToCallerOfTicket, so a failure there is skipped rather than
                            ' reported.
                            objConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(prefixCode)
                            If objConfiguredList IsNot Nothing Then
                                strRootConfiguredKey = GetKeyName(objConfiguredList.ListSiteURL, objConfiguredList.ListName)
                            End If
                            objConfiguredList = Nothing
                        End If
                        'Reply To Caller Of Ticket, by calling Client
                        subReplyToCallerOfTicket(strRootConfiguredKey, intTicketID)
                    End If
                End If
            End If
            objMAPIFolder = Nothing
        End If
        objColl = Nothing
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Main.ReplyToCallerOfTicket", "")
    End Sub

    ''' <summary>
    ''' Builds command code 10 for the client program. Only the user name and e-mail, the
    ''' configured-list key and SP_ID carry values here; the appointment, list, item and ticket ID
    ''' fields are locals that are never assigned.
    ''' </summary>
    Public Sub subReplyToCallerOfTicket(ByVal ConfiguredListKey As String, ByVal SP_ID As Integer)
        On Error GoTo Err_Handler

        Dim strAppointmentID As String = ""
        Dim strConfiguredKey As String = ""
        Dim SP_ListID As String = ""
        Dim strSP_ID As String = ""
        Dim strTicketID As String = ""

        'SP Values
        strConfiguredKey = ConfiguredListKey

        'Prepare Parameters for Client emails
        Dim strCommandParameters As String
        'TicketID picked by SP Eventhandler will always override ticketid sent via mailitem from this client

        On Error GoTo Err_Handler

        ' After the code come eleven fields: the encoded key is the seventh and SP_ID the eighth,
        ' followed by three empty fields, so key K and SP_ID 57 end the string with "|<encoded
        ' K>|57|||".
        strCommandParameters = "10" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(strAppointmentID) & "|" & SP_ListID & "|" & strSP_ID & "|" & strTicketID & "|" & EncodeValue(strConfiguredKey) & "|" & SP_ID & "|||"

        'Forward Data to Client
        subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommandParameters, " ", "*"))

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "mMain.subReplyToCallerOfTicket", "")
    End Sub


End Module
