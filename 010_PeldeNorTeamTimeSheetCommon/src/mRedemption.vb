Imports Microsoft.Office.Interop
''' <summary>
''' This module was initially meant to provide an intermediate layer to between AMT and Redemption.
''' However, this layer has not been very successful in ensuring binary compatibility
''' between different versions of Redemption. Still there are some functions which fetch information
''' from Outlook using Redemption and are useful when Outlook security starts issuing prompts
''' </summary>
''' <remarks></remarks>
Public Module mRedemption
    ''' <summary>
    ''' This is assigned to AuthKey on every session, utility object and safe item created in this
    ''' module.
    ''' </summary>
    Public Const REDEMPTIONKEY As String = "REDEMPTION-AUTH-KEY-PLACEHOLDER"
    ''' <summary>
    ''' This is created when the module loads. The start functions create it again if it has been
    ''' set to Nothing.
    ''' </summary>
    Public RedemptionLoaded As New cAMTLibLoader
    Public objRedemption As Object = Nothing
    Public objRdoSession As Object = Nothing

    Public Bit64App As Boolean = False

    Public Enum ExchangeConnectionStatusRDO
        ''' <summary>
        ''' The RDO session is not connected to an Exchange store.
        ''' </summary>
        ''' <remarks></remarks>
        olNoExchange = 0
        ''' <summary>
        ''' This client is working offline, shared and public folders may not be available, no send or receive is in progress.
        ''' </summary>
        ''' <remarks></remarks>
        olOffline = 100
        ''' <summary>
        ''' This client is working offline and has only part of the recent items cached locally. OST files only. Shared and public folders may not be available, no send or receive is in progress.
        ''' </summary>
        ''' <remarks></remarks>
        olCachedOffline = 200
        ''' <summary>
        ''' This client is working online and has only part of the recent items cached locally. No send or receive is in progress. Shared and public folders available.
        ''' </summary>
        ''' <remarks></remarks>
        olCachedDisconnected = 400 'controls name collision in Redemption.Dll
        ''' <summary>
        ''' This client is working online and using a network connection. No send or receive is in progress. Shared and public folders available.
        ''' </summary>
        ''' <remarks></remarks>
        olDisconnected = 300 'controls name collision in Redemption.Dll
        ''' <summary>
        ''' This client is working online, using a slow network connection and has default header size (60K) in place. No send or receive is in progress. Shared and public folders available.
        ''' </summary>
        ''' <remarks></remarks>
        olCachedConnectedHeaders = 500
        ''' <summary>
        ''' This client is working online, using a slow network connection and has default header size increased from previous sessions. No send or receive is in progress. Shared and public folders available.
        ''' </summary>
        ''' <remarks></remarks>
        olCachedConnectedDrizzle = 600
        ''' <summary>
        ''' This client is working online, using a fast network connection. Shared and public folders available.
        ''' </summary>
        ''' <remarks></remarks>
        olCachedConnectedFull = 700
        ''' <summary>
        ''' Available in Outlook 2003 and later. It means that: 1. The Outlook profile is configured to be used offline; But 2. Outlook is currently not working offline.
        ''' </summary>
        ''' <remarks></remarks>
        olOnline = 800
    End Enum

    ''' <summary>
    ''' Resolves the library folder to an Outlook folder through its EntryID and StoreID. Returns
    ''' Nothing if the lookup raises.
    ''' </summary>
    Public Function getMAPIFolderFromRdoFolder(ByVal rdoFolder As Object) As Microsoft.Office.Interop.Outlook.MAPIFolder
        On Error GoTo L0

        Dim vbOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        vbOutlookFolder = ounCurrNameSpace.GetFolderFromID(rdoFolder.EntryID, rdoFolder.StoreID)
        getMAPIFolderFromRdoFolder = vbOutlookFolder
        vbOutlookFolder = Nothing
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "getMAPIFolderFromRdoFolder", "")
        Return getMAPIFolderFromRdoFolder
    End Function


    Public Function SendOutgoingMailRDO(ByRef ouiOutGoingEmail As Object) As Boolean
        On Error GoTo L1

        Dim objMailRDOItem As Object = Nothing
        Dim strStoreId As String = ""

        SendOutgoingMailRDO = False

        If StartRdoSession() Then

            'Now see if we can get an RDOMail for our Message depending on Outlook Version
            On Error Resume Next
            ' Under Resume Next an item whose parent store ID cannot be read leaves strStoreId
            ' empty. The message is then looked up by EntryID alone.
            strStoreId = ouiOutGoingEmail.Parent.StoreId

            Err.Clear()

            On Error Resume Next
            If strStoreId <> "" Then
                ' The item must already be saved. Otherwise it has no EntryID and no message is
                ' found.
                objMailRDOItem = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID, strStoreId)
            Else
                objMailRDOItem = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID)
            End If

            Err.Clear()

            On Error GoTo L1

            ' True is returned only when the library message was found and Send did not raise.
            If Not (objMailRDOItem Is Nothing) Then
                objMailRDOItem.Send()
                SendOutgoingMailRDO = True
            End If

            objMailRDOItem = Nothing
        End If
        Exit Function
L1:

        subGlobalErrorHandler(Err, Erl(), "Redemption.SendOutgoingMailRDO", "")
        Return SendOutgoingMailRDO
    End Function


    ''' <summary>
    ''' This does not call StartRdoSession, so objRdoSession must already be started. Otherwise the
    ''' call raises, goes to the handler, and returns False.
    ''' </summary>
    Public Function GetRdoAppointment(ByRef ouiOutlookAppointment As Microsoft.Office.Interop.Outlook.AppointmentItem, ByVal strStoreID As String, ByVal strHTMLBody As String) As Boolean
        On Error GoTo L0

        GetRdoAppointment = False

        Dim objRdoAppt As Object = Nothing


        '
        ' Create the RDO Appointment item so that we can preserve the Free and Busy status of the newly created meeting
        '
        objRdoAppt = objRdoSession.GetMessageFromID(ouiOutlookAppointment.EntryID, strStoreID)

        If Not (objRdoAppt Is Nothing) Then
            ' 2 is the HTML body format. It is set before HTMLBody is written, and both are stored
            ' by Save.
            objRdoAppt.BodyFormat = 2

            objRdoAppt.HTMLBody = strHTMLBody

            objRdoAppt.Save()

            GetRdoAppointment = True
        Else
            GetRdoAppointment = False
        End If

        objRdoAppt = Nothing

        Exit Function
L0:

        subGlobalErrorHandler(Err, Erl(), "Redemption.GetRdoAppointment", "")
    End Function


    Public Function DisplayOutgoingMailRDO(ByRef ouiOutGoingEmail As Object) As Boolean
        On Error GoTo L0

        Dim objMailRDOItem As Object = Nothing
        Dim strStoreId As String = ""

        DisplayOutgoingMailRDO = False

        If StartRdoSession() Then

            'Now see if we can get an RDOMail for our Message depending on Outlook Version
            strStoreId = ouiOutGoingEmail.Parent.StoreId

            On Error Resume Next
            If strStoreId <> "" Then
                objMailRDOItem = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID, strStoreId)
            Else
                objMailRDOItem = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID)
            End If

            Err.Clear()

            On Error GoTo L0

            If Not (objMailRDOItem Is Nothing) Then
                objMailRDOItem.display()
                DisplayOutgoingMailRDO = True
            End If

            objMailRDOItem = Nothing
        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "Redemption.DisplayOutgoingMailRDO", "")
        Return DisplayOutgoingMailRDO
    End Function

    ''' <summary>
    ''' Needs a started RDO session. If no user can be read, both ByRef arguments are left
    ''' unchanged. An empty SMTP address falls back to Address.
    ''' </summary>
    Public Sub GetCurrentUser(ByRef strUserName As String, ByRef strUserEmail As String)

        Dim objUser As Object = Nothing

        On Error Resume Next
        objUser = objRdoSession.CurrentUser

        On Error Resume Next
        If (Not objUser Is Nothing) Then
            strUserName = fNZ(objUser.Name, VariantType.Char, False)
            strUserEmail = fNZ(objUser.SMTPAddress, VariantType.Char, False)
            If strUserEmail = "" Then
                strUserEmail = fNZ(objUser.Address, VariantType.Char, False)
            End If
        End If

        Err.Clear()

        ReleaseCOMObject(objUser)
        objUser = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "GetCurrentUser", "")
    End Sub

    Public Function GetCurrentUserEmail() As String
        Dim objUser As Object = Nothing
        Dim strUserEmail As String = ""
        Dim blnCurrentUserDisposed As Boolean = False

        On Error Resume Next
        objUser = RedemptionLoaded.SafeCurrentUser

        Err.Clear()

        ' If the safe current user is unavailable, the RDO session's user is used instead. That
        ' needs a started session, and "" is returned if neither gives a user.
        If objUser Is Nothing Then
            On Error Resume Next
            'Workaround incase SafeExchangeUser throws the Outlook Security Popup when other applications try and retrieve email addresses via Redemption (our code is fine, only other apps have the issue).
            blnCurrentUserDisposed = True
            objUser = objRdoSession.CurrentUser
            Err.Clear()

        End If

        On Error Resume Next
        If Not objUser Is Nothing Then
            strUserEmail = objUser.SmtpAddress  ' E-mail address
            If strUserEmail = "" Then
                strUserEmail = objUser.Address
            End If

            ' Cleanup is called only on the object from SafeCurrentUser. The session's user is
            ' never cleaned up here.
            If Not blnCurrentUserDisposed Then
                objUser.Cleanup()
            End If
        End If

        Err.Clear()

        ReleaseCOMObject(objUser)
        objUser = Nothing
        Return strUserEmail
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "GetCurrentUserEmail", "")
        Return GetCurrentUserEmail
    End Function

    ''' <summary>
    ''' The time of day in dtDate is ignored. Single-digit months and days are padded, so month 9
    ''' and day 7 give "-09-07", and the time is the fixed text chosen below.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(dtDate As Date, blnStart As Boolean)
        '
        ' Get the date in the format required by Redemption
        ' Format = YYYY-MM-DD HH:MM:SS
        '
        On Error GoTo L0

        Dim strTime As String
        Dim dtFriendlyDate As Date

        If blnStart Then
            strTime = "00:00:00"
        Else
            strTime = "11:59:00"
        End If

        '
        ' Get the month
        '

        Dim strMonth As String = Month(dtDate)

        If Len(strMonth) = 1 Then
            strMonth = "0" & strMonth
        End If

        '
        ' Get the Day
        '

        Dim strDay As String = DateAndTime.Day(dtDate)

        If Len(strDay) = 1 Then
            strDay = "0" & strDay
        End If
        Return CStr(Year(dtDate)) & "-" & strMonth & "-" & strDay & " " & strTime
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "GetRedemptionFriendlyDate", "")
        Return GetRedemptionFriendlyDate
    End Function

    ''' <summary>
    ''' Hour is 0 to 23 and seconds are always 00, so 2:05 PM gives "14:05:00" after the padded
    ''' date.
    ''' </summary>
    Public Function GetRedemptionFriendlyDateTime(ByVal dtDate As Date)
        '
        ' Get the date in the format required by Redemption
        ' Format = YYYY-MM-DD HH:MM:SS
        '
        On Error GoTo L0

        Dim strTime As String
        Dim dtFriendlyDate As Date

        '
        ' Get the Hour
        '
        Dim strHour As String = Hour(dtDate)

        If Len(strHour) = 1 Then
            strHour = "0" & strHour
        End If

        Dim strMinute As String = Minute(dtDate)

        If Len(strMinute) = 1 Then
            strMinute = "0" & strMinute
        End If

        strTime = strHour & ":" & strMinute & ":00"

        '
        ' Get the month
        '

        Dim strMonth As String = Month(dtDate)
        If Len(strMonth) = 1 Then
            strMonth = "0" & strMonth
        End If

        '
        ' Get the Day
        '

        Dim strDay As String = DateAndTime.Day(dtDate)
        If Len(strDay) = 1 Then
            strDay = "0" & strDay
        End If

        Return CStr(Year(dtDate)) & "-" & strMonth & "-" & strDay & " " & strTime
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "GetRedemptionFriendlyDateTime", "")
        Return GetRedemptionFriendlyDateTime
    End Function

    ''' <summary>
    ''' Starts a Redemption session. Should be called before every send action.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StartRdoSession(Optional blnAddinMode As Boolean = True) As Boolean
        On Error GoTo L1

        Dim lngResult As Integer
        Dim strVersion As String = ""
        StartRdoSession = False

        If RedemptionLoaded Is Nothing Then
            RedemptionLoaded = New cAMTLibLoader
        End If

        ' The session is created once and then reused. Later calls return True at once, so
        ' blnAddinMode only takes effect on the first successful call.
        If objRdoSession Is Nothing Then
            ' Errors from here on are handled inline and checked once through Err.Number below.
            ' The handler at L1 therefore sees only failures from the lines above.
            On Error Resume Next
            objRdoSession = RedemptionLoaded.new_RDOSession()

            If Not (objRdoSession Is Nothing) Then

                objRdoSession.AuthKey = REDEMPTIONKEY

                If blnAddinMode Then
                    ' In add-in mode the session shares Outlook's own MAPI session through the
                    ' namespace instead of logging on a second time.
                    objRdoSession.MAPIOBJECT = ounCurrNameSpace.MAPIOBJECT
                Else
                    objRdoSession.Logon()
                End If

                If Err.Number <> 0 Then
                    StartRdoSession = False
                Else
                    StartRdoSession = True
                End If
            Else
                StartRdoSession = False
            End If
        Else
            StartRdoSession = True
        End If

        Exit Function
L1:
        'An error has occurred. If error number is -2147220998. It means that the end user is probably running 32-bit Outlook on 64-bit Windows
        'KB Article # 224
        If Err.Number = -2147220998 Then
            Dim myAns As MsgBoxResult = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & _
                                               "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", vbCritical + vbOKCancel, "Team TimeSheet Common Library")
            If myAns = MsgBoxResult.Ok Then
                'Launch the KB article
                Dim strKBArticleURL As String = "https://support.timesheet-vendor.example/kb/wrong-os-or-os-version-for-application-3/"
                ExecuteShell(strKBArticleURL)
            End If
        Else
            If Not Err.Number = 0 Then
                subGlobalErrorHandler(Err, Erl(), "Helper.StartRdoSession", "")
            End If
        End If

    End Function

    ''' <summary>
    ''' Clearing objRdoSession lets the next StartRdoSession build a fresh session. Resume Next
    ''' makes this harmless when no session exists.
    ''' </summary>
    Public Sub subShutdownRdoSession()
        On Error Resume Next
        objRdoSession.DoFastShutdown()
        objRdoSession = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Starts a redemption session. This function was built keeping in mind the 64 bit support introduced by Microsoft
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function funcStartRedemption() As Boolean
        On Error GoTo L0

        If RedemptionLoaded Is Nothing Then
            RedemptionLoaded = New cAMTLibLoader
        End If
        funcStartRedemption = False

        ' The utility object is created and given the key once, then reused by every caller until
        ' subShutdownRedemption clears it.
        If objRedemption Is Nothing Then
            objRedemption = RedemptionLoaded.MAPIUtils

            If Not (objRedemption Is Nothing) Then
                objRedemption.AuthKey = REDEMPTIONKEY
                funcStartRedemption = True
            End If

        Else
            funcStartRedemption = True
        End If

        Exit Function
L0:
        'An error has occurred. If error number is -2147220998. It means that the end user is probably running 32-bit Outlook on 64-bit Windows
        'KB Article # 224
        If Err.Number = -2147220998 Then
            Dim myAns As MsgBoxResult = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & _
                                               "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", vbCritical + vbOKCancel, "Team TimeSheet Common Library")
            If myAns = MsgBoxResult.Ok Then
                'Launch the KB article
                Dim strKBArticleURL As String = "https://support.timesheet-vendor.example/kb/wrong-os-or-os-version-for-application-3/"
                ExecuteShell(strKBArticleURL)
            End If
        Else
            If Not Err.Number = 0 Then
                subGlobalErrorHandler(Err, Erl(), "Helper.StartRedemption", "")
            End If
        End If
    End Function

    ''' <summary>
    ''' This has no error handling, so a failure in Cleanup reaches the caller.
    ''' </summary>
    Public Sub subShutdownRedemption()
        If Not objRedemption Is Nothing Then
            objRedemption.Cleanup()
        End If
        objRedemption = Nothing
    End Sub

    ''' <summary>
    ''' Values with a year of 1900 or earlier are treated as unset. In that case the creation time
    ''' of strFileToCheck is used if that file exists; otherwise the property value is returned as
    ''' read. If the library cannot start, the default Date value is returned.
    ''' </summary>
    Public Function fncGetFolderCreationDate(ByRef oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, Optional strFileToCheck As String = "") As Date
        Dim rdoMFolder As Object = Nothing
        Dim dtCreationTime As Date
        Dim fiFileInfo As System.IO.FileInfo

        If funcStartRedemption() Then

            rdoMFolder = RedemptionLoaded.MAPIFolder
            rdoMFolder.Item = oufFolder
            dtCreationTime = rdoMFolder.Fields(&H30070040)

            If Year(dtCreationTime) > 1900 Then
                Return dtCreationTime
            Else
                If strFileToCheck <> "" Then
                    If My.Computer.FileSystem.FileExists(strFileToCheck) Then
                        fiFileInfo = My.Computer.FileSystem.GetFileInfo(strFileToCheck)
                        dtCreationTime = fiFileInfo.CreationTime
                    End If
                End If
            End If
            Return dtCreationTime
        Else
            rdoMFolder = Nothing
            fiFileInfo = Nothing
        End If
    End Function

    ''' <summary>
    ''' Searches each address list's contacts folder for the item whose entry ID is cut from
    ''' objCaller.ID, then falls back to a match on Email1Address.
    ''' </summary>
    Public Function fncGetContact(objCaller As Object) As Microsoft.Office.Interop.Outlook.ContactItem

        Dim oufCurrentFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        Dim olDefaultContactsFolder As Object = Nothing
        Dim olOtherContactsFolder As Object = Nothing

        Dim objContacts As Object = Nothing
        Dim objContact As Object = Nothing
        Dim oufContactsFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        Dim citContact As Microsoft.Office.Interop.Outlook.ContactItem = Nothing

        Dim strParentFolderID As String

        Dim intCount As Integer
        Dim strID As String

        On Error GoTo L7
        funcStartRedemption()


        objContacts = RedemptionLoaded.AddressLists

        ' Right then Left keeps the 48 characters that end 6 characters before the end of the
        ' caller's ID. For a 100-character ID that is characters 47 through 94.
        strID = Right(objCaller.ID, 48 + 6)
        strID = Left(strID, 48)

        ' With no address lists there is nothing to search, and Nothing is returned.
        If objContacts.Count = 0 Then
            GoTo L5
        End If

        Dim strEmail As String
        On Error Resume Next
        ' The SMTP address is preferred, and Address is used when it raises or is empty. The
        ' result is used only in the Email1Address filters below.
        strEmail = objCaller.SMTPAddress
        If (Err.Number <> 0) Or strEmail = "" Then
            strEmail = objCaller.Address
            Err.Clear()
        End If

        ' Lookups inside the loop run under Resume Next, so an address list that cannot be
        ' resolved is passed over. An error from Items.Find goes to L7, which ends the search.
        For intCount = 0 To objContacts.Count
            On Error Resume Next
            objContact = objContacts.Item(intCount)
            ' The last 48 characters of the address list ID are tried as a folder entry ID first.
            ' If no folder comes back, the whole ID is tried.
            strParentFolderID = Right(objContact.ID, 48)
            ' Under Resume Next a failed lookup skips the assignment, so oufContactsFolder keeps
            ' whatever it held before rather than becoming Nothing.
            oufContactsFolder = ounCurrNameSpace.GetFolderFromID(strParentFolderID)
            If oufContactsFolder Is Nothing Then
                oufContactsFolder = ounCurrNameSpace.GetFolderFromID(objContact.ID)
            End If

            If Not (oufContactsFolder Is Nothing) Then
                On Error Resume Next
                citContact = ounCurrNameSpace.GetItemFromID(strID, oufContactsFolder.StoreId)

                Err.Clear()

                On Error GoTo L7
                If citContact Is Nothing Then
                    On Error Resume Next
                    citContact = ounCurrNameSpace.GetItemFromID(strID)
                    Err.Clear()
                End If

                On Error GoTo L7
                If Not (citContact Is Nothing) Then
                    Exit For
                Else
                    ' A match found by e-mail address does not end the loop here. It stays in
                    ' citContact and is returned only if the lookups in the block below do not
                    ' assign citContact again.
                    citContact = oufContactsFolder.Items.Find("[Email1Address] ='" & strEmail & "'")
                End If
            End If

            ' The second attempt takes the last 92 characters of the address list ID as the folder
            ' entry ID.
            strParentFolderID = Right(objContact.ID, 92)
            On Error Resume Next
            oufContactsFolder = ounCurrNameSpace.GetFolderFromID(strParentFolderID)
            Err.Clear()
            On Error GoTo L7
            If Not (oufContactsFolder Is Nothing) Then
                On Error Resume Next
                citContact = ounCurrNameSpace.GetItemFromID(strID, oufContactsFolder.StoreId)

                Err.Clear()

                If citContact Is Nothing Then
                    On Error Resume Next
                    citContact = ounCurrNameSpace.GetItemFromID(strID)
                    Err.Clear()
                End If

                On Error GoTo L7
                If citContact Is Nothing Then
                    ' This replaces the short ID with the 140 characters that end 6 characters
                    ' before the end. For a 200-character ID that is characters 55 through 194.
                    ' strID keeps this longer value for every later pass of the loop.
                    strID = Right(objCaller.ID, 146)
                    strID = Left(strID, 148 - 8)
                    On Error Resume Next
                    citContact = ounCurrNameSpace.GetItemFromID(strID, oufContactsFolder.StoreId)

                    Err.Clear()

                    If citContact Is Nothing Then
                        On Error Resume Next
                        citContact = ounCurrNameSpace.GetItemFromID(strID)

                        Err.Clear()

                    End If

                    If Not (citContact Is Nothing) Then
                        Exit For
                    Else
                        citContact = oufContactsFolder.Items.Find("[Email1Address] ='" & strEmail & "'")
                    End If
                Else
                    ' The ID lookup already found the contact, so the search stops with it.
                    Exit For
                End If

            End If
        Next
' This is reached on an empty address list collection, after the loop, or from the error handler
' through Resume L5. In every case the caller gets whatever citContact holds, which may be
' Nothing.
L5:
        objContact = Nothing

        objContacts = Nothing
        oufContactsFolder = Nothing
        Return citContact
        Exit Function
L7:
        subGlobalErrorHandler(Err, Erl(), "Redemption.fncGetContact", "")
        Resume L5
    End Function

    Public Function GetSafeObject(ByRef ouiOutlookItem As Object) As Object

        Dim objSafeItem As Object

        ' Note: objMeetingReq and objMeetingResp to use GetRecurrencePattern

        ' Get object to notice and log appointments  etc.
        On Error GoTo L1
        If Not ouiOutlookItem Is Nothing Then

            'Leave everything below in Case MasterCategories as people are bound to request other item forms.
            On Error Resume Next
            ' If MessageClass cannot be read, the assignment is skipped. No branch then matches,
            ' and Nothing is returned.
            Dim strItemClass As String = UCase(ouiOutlookItem.MessageClass)
            Err.Clear()
            On Error GoTo L1
            ' Classes are matched by substring in this order, and the first match wins. For
            ' example, REPORT.IPM.NOTE.NDR contains IPM.NOTE and gets a SafeMailItem.
            ' IPM.SCHEDULE.MEETING.REQUEST does not contain IPM.MEETING, so it falls to the
            ' IPM.SCHEDULE branch.
            If InStr(strItemClass, "IPM.NOTE") > 0 Then
                objSafeItem = RedemptionLoaded.SafeMailItem

            ElseIf InStr(strItemClass, "IPM.POST") > 0 Then
                objSafeItem = RedemptionLoaded.SafePostItem

            ElseIf InStr(strItemClass, "IPM.APPOINTMENT") > 0 _
            Or InStr(strItemClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
                objSafeItem = RedemptionLoaded.SafeAppointmentItem

            ElseIf InStr(strItemClass, "IPM.MEETING") > 0 Then
                objSafeItem = RedemptionLoaded.SafeMeetingItem

            ElseIf InStr(strItemClass, "IPM.TASK") > 0 Then
                objSafeItem = RedemptionLoaded.SafeTaskItem

            ElseIf InStr(strItemClass, "IPM.SCHEDULE") > 0 Then
                objSafeItem = RedemptionLoaded.SafeMeetingItem

            ElseIf InStr(strItemClass, "IPM.ACTIVITY") > 0 Then
                objSafeItem = RedemptionLoaded.SafeJournalItem

            ElseIf InStr(strItemClass, "IPM.CONTACT") > 0 Then
                objSafeItem = RedemptionLoaded.SafeContactItem
            Else
                objSafeItem = Nothing

            End If

            If Not objSafeItem Is Nothing Then
                objSafeItem.AuthKey = REDEMPTIONKEY

                objSafeItem.Item = ouiOutlookItem
            End If

        End If

        ' This is Nothing for a Nothing input or an unrecognised class, so callers must check
        ' before use.
        Return objSafeItem
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl(), "Redemption.GetSafeObject", "")
    End Function

    Public Function GetSafeBodyFromOutlookItem(ByVal ouiOutlookItem As Object, Optional ByVal blnPlainBody As Boolean = False) As String
        '
        ' Get the body for the necessary item
        '
        On Error Resume Next
        Dim strBody As String = ""

        Dim objSafeItem As Object = GetSafeObject(ouiOutlookItem)

        If Not objSafeItem Is Nothing Then
            ' HTML is preferred, and the plain body is used when HTMLBody is empty. Resume Next
            ' covers the whole function, so any failure gives "".
            If blnPlainBody = False Then
                strBody = objSafeItem.HTMLBody

                If strBody = "" Then
                    strBody = objSafeItem.Body
                End If
            Else
                strBody = objSafeItem.Body
            End If
        End If
        objSafeItem = Nothing
        Return strBody
        Err.Clear()
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "GetSafeBodyFromOutlookItem", "")
        Return GetSafeBodyFromOutlookItem
    End Function

    'Returns output as a string
    Public Function GetSafeFieldValue(ByVal objSafeItem As Object, ByVal strFieldName As String, ByRef strValue As Object) As Boolean
        On Error GoTo L45

        On Error Resume Next
        GetSafeFieldValue = False
        Select Case strFieldName
            ' name this sender & to properties so we can update each time for MailTo forms...

            Case "ReceivedByName", "SenderEmailAddress", "SenderName", "To", "SentOnBehalfOfName", "ReceivedOnBehalfOfName", "ReplyRecipientNames", "BCC", "CC", "Recipients"
                GetSafeFieldValue = True
                If strFieldName = "ReceivedByName" Then
                    strValue = objSafeItem.ReceivedByName
                ElseIf strFieldName = "SenderEmailAddress" Then
                    ' SenderEmailAddress is taken from the Sender's SMTP address, not from a
                    ' property of that name.
                    strValue = objSafeItem.Sender.SMTPAddress
                ElseIf strFieldName = "SenderName" Then
                    strValue = objSafeItem.SenderName
                ElseIf strFieldName = "To" Then
                    strValue = objSafeItem.TO
                ElseIf strFieldName = "SentOnBehalfOfName" Then
                    strValue = objSafeItem.SentOnBehalfOfName
                ElseIf strFieldName = "ReceivedOnBehalfOfName" Then
                    strValue = objSafeItem.ReceivedOnBehalfOfName
                ElseIf strFieldName = "Recipients" Then
                    strValue = ""
                ElseIf strFieldName = "ReplyRecipientNames" Then
                    strValue = objSafeItem.ReplyRecipientNames
                ElseIf strFieldName = "BCC" Then
                    strValue = objSafeItem.BCC
                ElseIf strFieldName = "CC" Then
                    strValue = objSafeItem.cc
                End If

            Case "OptionalAttendees", "Organizer", "RequiredAttendees", "Resources", "NetMeetingOrganizerAlias"
                GetSafeFieldValue = True
                If strFieldName = "OptionalAttendees" Then
                    strValue = objSafeItem.OptionalAttendees
                ElseIf strFieldName = "Organizer" Then
                    strValue = objSafeItem.Organizer
                ElseIf strFieldName = "RequiredAttendees" Then
                    strValue = objSafeItem.RequiredAttendees
                ElseIf strFieldName = "Resources" Then
                    strValue = objSafeItem.Resources
                ElseIf strFieldName = "NetMeetingOrganizerAlias" Then
                    strValue = objSafeItem.NetMeetingOrganizerAlias
                End If

            Case "ContactNames", "Delegator", "Owner", "StatusOnCompletionRecipients", "StatusUpdateRecipients" ' not ccRecipients, daRecipients, ruRecipients (no Safe property)
                GetSafeFieldValue = True
                If strFieldName = "ContactNames" Then
                    strValue = objSafeItem.ContactNames
                ElseIf strFieldName = "Delegator" Then
                    strValue = objSafeItem.Delegator
                ElseIf strFieldName = "Owner" Then
                    strValue = objSafeItem.Owner
                ElseIf strFieldName = "StatusOnCompletionRecipients" Then
                    strValue = objSafeItem.StatusOnCompletionRecipients
                ElseIf strFieldName = "StatusUpdateRecipients" Then
                    strValue = objSafeItem.StatusUpdateRecipients
                End If
            Case "Email1Address", "Email1AddressType", "Email1DisplayName", "Email1EntryID", _
            "Email2Address", "Email2AddressType", "Email2DisplayName", "Email2EntryID", _
            "Email3Address", "Email3AddressType", "Email3DisplayName", "Email3EntryID", _
            "IMAddress", "ReferredBy"
                GetSafeFieldValue = True
                If strFieldName = "Email1Address" Then
                    strValue = objSafeItem.Email1Address
                ElseIf strFieldName = "Email1AddressType" Then
                    strValue = objSafeItem.Email1AddressType
                ElseIf strFieldName = "Email1DisplayName" Then
                    strValue = objSafeItem.Email1DisplayName
                ElseIf strFieldName = "Email1EntryID" Then
                    strValue = objSafeItem.Email1EntryID
                ElseIf strFieldName = "Email2Address" Then
                    strValue = objSafeItem.Email2Address
                ElseIf strFieldName = "Email2AddressType" Then
                    strValue = objSafeItem.Email2AddressType
                ElseIf strFieldName = "Email2DisplayName" Then
                    strValue = objSafeItem.Email2DisplayName
                ElseIf strFieldName = "Email2EntryID" Then
                    strValue = objSafeItem.Email2EntryID
                ElseIf strFieldName = "Email3Address" Then
                    strValue = objSafeItem.Email3Address
                ElseIf strFieldName = "Email3AddressType" Then
                    strValue = objSafeItem.Email3AddressType
                ElseIf strFieldName = "Email3DisplayName" Then
                    strValue = objSafeItem.Email3DisplayName
                ElseIf strFieldName = "Email3EntryID" Then
                    strValue = objSafeItem.Email3EntryID
                ElseIf strFieldName = "IMAddress" Then
                    strValue = objSafeItem.IMAddress
                ElseIf strFieldName = "ReferredBy" Then
                    strValue = objSafeItem.ReferredBy
                End If

            Case "ContactNames" ' returns BSTR empty = treat as account rep
                GetSafeFieldValue = True

                If strFieldName = "ContactNames" Then
                    strValue = objSafeItem.ContactNames
                End If

            ' Note this fails for HTMLBody in HTML compose...
            Case "Body", "HTMLBody"
                GetSafeFieldValue = True
                If strFieldName = "Body" Then
                    strValue = objSafeItem.Body
                ElseIf strFieldName = "HTMLBody" Then
                    strValue = objSafeItem.HTMLBody
                End If
            Case Else
                strValue = ""
        End Select
        Err.Clear()
        Exit Function
L45:
        ' Should not get subGlobalErrorHandler here...
        subGlobalErrorHandler(Err, Erl(), "AMTLib.GetSafeFieldValue", "")

    End Function

    Public Function GetFieldValueFromItem(ouiItem As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = VariantType.String, Optional blnOutlookAPI As Boolean = False) As Object

        On Error GoTo L3

        Dim varResult As Object = Nothing

        If blnOutlookAPI Then
            varResult = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")
        Else
            'New implementation
            If objRedemption Is Nothing Then
                ' The utility object is started on demand. If it still cannot be created, the
                ' Outlook API read below is used.
                funcStartRedemption()
            End If

            If Not objRedemption Is Nothing Then
                'By Redemption
                Dim lngGUID As Long
                On Error Resume Next

                ' The field name is resolved to a property tag in the fixed property set, and the
                ' value is read with that tag.
                lngGUID = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)
                varResult = objRedemption.HrGetOneProp(ouiItem, lngGUID)

                ' If either call failed, execution falls through to the Outlook API read below.
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    If intDataType = VariantType.Date Then
                        ' Date values are converted from GMT to local time. Other types are
                        ' returned as read.
                        varResult = objRedemption.HrGMTToLocal(varResult)
                    End If

                    On Error Resume Next
                    ' A Null value becomes "" for String and 0 for any other non-Date type. A Null
                    ' Date stays DBNull.
                    If IsDBNull(varResult) Then
                        If intDataType = VariantType.String Then
                            varResult = ""
                        ElseIf Not intDataType = VariantType.Date Then
                            varResult = CInt(0)
                        End If
                    Else
                        ' A blank value becomes the Integer 0 for Integer, Long, Double and
                        ' Boolean requests. Other types keep the blank string.
                        If Trim(varResult) = "" Then
                            If intDataType = VariantType.Integer Or intDataType = VariantType.Long Or intDataType = VariantType.Double Then
                                varResult = CInt(0)
                            ElseIf intDataType = VariantType.Boolean Then
                                varResult = CInt(0)
                            End If
                        End If
                    End If
                    Err.Clear()
                    GoTo L2
                End If
            End If

            'This is the same as getting it by the Outlook API
            varResult = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")
        End If

L2:
        Return varResult
        Exit Function
L3:
        subGlobalErrorHandler(Err, Erl(), "AMTLib.GetFieldValueFromItem", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)
        'Finishes Function Here
    End Function

    ''' <summary>
    ''' ouiItem must expose GetIDsFromNames and Fields itself. blnOutlookAPI is not used here.
    ''' </summary>
    Public Function GetFieldValueFromItemRDO(ouiItem As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = VariantType.String, Optional ByVal blnOutlookAPI As Boolean = False) As Object

        On Error GoTo L1

        Dim varResult As Object = Nothing

        'New implementation
        'By Redemption
        Dim lngGUID As Long
        On Error Resume Next

        lngGUID = ouiItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", strFieldName)
        varResult = ouiItem.Fields(lngGUID)

        If intDataType = VariantType.Date Then
            ' This needs objRedemption to be started already. If it is Nothing, the call fails
            ' under Resume Next and the unconverted value is kept.
            varResult = objRedemption.HrGMTToLocal(varResult)
        End If

        On Error Resume Next
        If IsDBNull(varResult) Then
            If intDataType = VariantType.String Then
                varResult = ""
            ElseIf Not intDataType = VariantType.Date Then
                varResult = CInt(0)
            End If
        Else
            If Trim(varResult) = "" Then
                If intDataType = VariantType.Integer Or intDataType = VariantType.Long Or intDataType = VariantType.Double Then
                    varResult = CInt(0)
                ElseIf intDataType = VariantType.Boolean Then
                    varResult = CInt(0)
                End If
            End If
        End If
        Err.Clear()
        Return varResult
        Exit Function
L1:

        subGlobalErrorHandler(Err, Erl(), "AMTLib.GetFieldValueFromItemRDO", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)
        'Finishes Function Here
    End Function

    Public Function GetSenderNameFromMailItem(ByVal ouiMail As Object, Optional ByVal blnRecipient As Boolean = False) As String
        On Error GoTo L1
        '
        ' Get the email name of the sender of the message
        '
        Dim objSender As Object
        Dim objSafeItem As Object

        Dim Recpt As Object
        Dim strName As String
        Dim strNameFin As String = ""

        ' Get the appropriate outlook Application object to work with.
        objSafeItem = GetSafeObject(ouiMail)
        On Error Resume Next

        If blnRecipient = False Then
            objSender = objSafeItem.Sender

            'Get the email name from the contact.name property
            'If this fails then get the EmailAddress for the ExchangeUser
            strNameFin = GetNameFromSafeSender(objSender)
        Else
            ' Recipient names are joined with ";" and empty names are skipped, so A, "" and B give
            ' "A;B".
            For Each Recpt In objSafeItem.recipients
                strName = GetNameFromSafeSender(Recpt)

                If strName <> "" Then
                    If strNameFin <> "" Then
                        strNameFin = strNameFin & ";" & strName
                    Else
                        strNameFin = strName
                    End If

                End If
            Next
        End If
        Err.Clear()

        objSender = Nothing
        objSafeItem = Nothing
        Recpt = Nothing

        ' Apostrophes are stripped from the result, so x'y comes back as xy.
        Return Replace(strNameFin, "'", "")
        Exit Function
L1:

        subGlobalErrorHandler(Err, Erl(), "EmailManager.GetSenderNameFromMailItem", "")
    End Function

    Private Function GetNameFromSafeSender(ByVal objSafeSender As Object) As String
        Dim strNameFin As String = ""
        On Error GoTo L1

        ' Tried in order: Name, SMTP address, Address. A value with no "@" is then replaced by a
        ' property read from the entry.
        If Not objSafeSender Is Nothing Then
            strNameFin = objSafeSender.Name
            If strNameFin = "" Then
                ' First try the SMTP Address...
                On Error Resume Next
                strNameFin = objSafeSender.SMTPAddress
                Err.Clear()

                ' Then try the Exchange Address..
                If strNameFin = "" Then

                    ' We've already had errors trying to get this property.
                    ' We could do it in OutlookVersion order but that's not guaranteed.
                    ' Use brute force here.

                    On Error Resume Next
                    strNameFin = objSafeSender.Address
                    Err.Clear()
                End If

                If strNameFin <> "" Then
                    If InStr(1, strNameFin, "@") = 0 Then
                        ' This still runs under Resume Next, so if the property cannot be read the
                        ' address found above is kept.
                        strNameFin = objSafeSender.Fields(&H39FE001E)
                    End If
                End If
            End If
        End If
        Return strNameFin
        Exit Function
L1:

        subGlobalErrorHandler(Err, Erl(), "EmailManager.GetSenderNameFromMailItem", "")
    End Function

    Public Sub SendAutoEmail(ByRef objOutlookMsg As Object, Optional ByVal blnDeliverNow As Boolean = False)
        Dim newMail As Object = Nothing

        On Error GoTo L0
        On Error Resume Next
        ' The item is saved before it is wrapped and sent. Resume Next covers the whole routine,
        ' so a failed send is not reported.
        objOutlookMsg.save()

        newMail = RedemptionLoaded.SafeMailItem()

        newMail.Item = objOutlookMsg

        With newMail
            .AuthKey = REDEMPTIONKEY
            .Send()
        End With

        newMail = Nothing
        ' objOutlookMsg is ByRef, so the caller's variable is cleared and must not be used after
        ' this call.
        objOutlookMsg = Nothing

        If blnDeliverNow Then
            'Send and receive
            If funcStartRedemption() Then
                ' DeliverNow starts a send and receive through the library, then Outlook's own
                ' button is clicked as well.
                objRedemption.DeliverNow()
            End If

            ClickSendReceiveButtonInOutlook()
        End If
        Exit Sub
L0:

        subGlobalErrorHandler(Err, Erl(), "Redemption.SendAutoEmail", "")
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing or when no address can be read.
    ''' </summary>
    Public Function GetEmailAddressFromSafeSender(ByVal objSafeSender As Object) As String
        Dim strEmail As String = ""
        On Error GoTo L1

        If Not objSafeSender Is Nothing Then
            On Error Resume Next
            strEmail = objSafeSender.SmtpAddress
            Err.Clear()

            If strEmail = "" Then
                On Error Resume Next
                strEmail = objSafeSender.Address
                Err.Clear()
            End If

            If strEmail <> "" Then
                If InStr(1, strEmail, "@") = 0 Then
                    ' Under Resume Next a failed property read keeps the address already found.
                    strEmail = objSafeSender.Fields(&H39FE001E)
                End If
            End If
        End If
        Return strEmail
        Exit Function
L1:

        subGlobalErrorHandler(Err, Erl(), "EmailManager.GetEmailAddressFromSafeSender", "")
    End Function

    ''' <summary>
    ''' Recipient indexes start at 1. With no recipients or an unreadable item, Nothing is returned.
    ''' </summary>
    Public Function GetSafeAddressEntryFromFirstRecipient(ByVal objSafeItem As Object) As Object
        On Error GoTo L1

        Dim objSafeAddressEntry As Object = Nothing

        On Error Resume Next
        objSafeAddressEntry = objSafeItem.recipients.Item(1)
        Err.Clear()
        Return objSafeAddressEntry
        Exit Function
L1:

        subGlobalErrorHandler(Err, Erl(), "AMTLib.GetSafeAddressEntryFromFirstRecipient", "")
    End Function
End Module
