' Wraps the Redemption COM library so the add-in can reach Outlook items, address entries, stores
' and folders through MAPI. Two shared objects hold the state, and both are created on first use:
' objRdoSession, opened by StartRdoSession, and objRedemption, a MAPIUtils object from
' funcStartRedemption. Most routines start or check one of them before use, and the shutdown subs
' drop them so the next call recreates them. Outlook items are usually reopened through the
' session by EntryID and parent StoreID, or wrapped in a Safe* item by setting AuthKey and Item.
' Errors are mostly swallowed with On Error Resume Next or routed to subGlobalErrorHandler, so
' callers get empty, Nothing or False results instead of exceptions.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices


Public Module mRedemption

    ''' <summary>
    ''' Assigned to AuthKey on each RDO session, safe-item wrapper and MAPIUtils object this module
    ''' creates.
    ''' </summary>
    Public Const REDEMPTIONKEY As String = "<REDEMPTION-AUTH-KEY>"

    ''' <summary>
    ''' Shared RDO session, created on demand by StartRdoSession and cleared by
    ''' subShutdownRdoSession; every GetMessageFromID, GetFolderFromPath, PickFolder and CurrentUser
    ''' call in this module goes through it.
    ''' </summary>
    Public objRdoSession As Object = Nothing
    ''' <summary>
    ''' Loader that hands out new RDO sessions, Safe* wrappers and the MAPIUtils object;
    ''' StartRdoSession and funcStartRedemption recreate it if it has been set to Nothing.
    ''' </summary>
    Public RedemptionLoaded As New cELREVANLibLoader

    ''' <summary>
    ''' MAPIUtils object from funcStartRedemption, used for named-property reads and writes,
    ''' GMT/local conversion, recipient resolution and DeliverNow; subShutdownRedemption cleans it
    ''' up.
    ''' </summary>
    Public objRedemption As Object = Nothing

    Public Bit64App As Boolean = False
    ''' <summary>
    ''' Cache filled by GetOutlookCurrentUser; while it is non-empty that sub returns at once, so
    ''' clear it to force a fresh read.
    ''' </summary>
    Public OutlookCurrentUserName As String 'Last updated 13th June
    ''' <summary>
    ''' Filled together with OutlookCurrentUserName and never read back by GetOutlookCurrentUser,
    ''' which only checks the name.
    ''' </summary>
    Public OutlookCurrentUserEmail As String 'Last updated 13th June

    Public Enum enOutlookCurrentUserInfo
        UserName
        Email
    End Enum
    ''' <summary>
    ''' Reopens the Outlook item as an RDO message by EntryID, plus the parent folder's StoreID when
    ''' readable, and deletes it through RDO. Returns True only when Delete raised no error. An
    ''' unsaved item with no EntryID, a lookup miss or a failed session start all give False, since
    ''' Return Nothing converts to False for a Boolean.
    ''' </summary>
    Public Function DeleteItemFromOutlookPermanently(ByVal ouiOutlookItem As Object) As Boolean
        On Error GoTo L1

        Dim blnReturn As Boolean = False

        Dim rdoObject As Object = Nothing
        If Not StartRdoSession() Then Return Nothing

        Dim strStoreID As String = ""
        Dim strEntryID As String = ""

        ' Either property read can fail, for example on an item with no parent folder; the strings
        ' then stay empty and decide which lookup runs below.
        On Error Resume Next
        strEntryID = ouiOutlookItem.EntryID
        strStoreID = ouiOutlookItem.Parent.StoreID

        Call Err.Clear()
        On Error Resume Next
        If strEntryID <> "" Then
            If strStoreID <> "" Then
                ' The two-argument form opens the message in its known store; without a StoreID
                ' the session has to locate it from the EntryID alone.
                rdoObject = objRdoSession.GetMessageFromID(strEntryID, strStoreID)
            Else
                rdoObject = objRdoSession.GetMessageFromID(strEntryID)
            End If
        End If

        If Not rdoObject Is Nothing Then
            On Error Resume Next

            rdoObject.Delete()
            If Err.Number = 0 Then blnReturn = True
            Call Err.Clear()

        End If

        ' ReleaseCOM only releases when intOutlookVersion is non-zero, and then also forces a
        ' garbage collection.
        Call ReleaseCOM(rdoObject)
        rdoObject = Nothing
        Return blnReturn

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.DeleteItemFromOutlookPermanently", "")
    End Function

    ''' <summary>
    ''' Deletes an object that is already an RDO message, reporting True only when Delete raised no
    ''' error, then releases it. The parameter is ByVal, so the caller's own variable still refers
    ''' to the released object.
    ''' </summary>
    Public Function DeleteItemFromOutlookPermanentlyRDO(ByVal rdoEmail As Object) As Boolean
        On Error GoTo L1
        Dim blnReturn As Boolean = False

        If Not rdoEmail Is Nothing Then
            On Error Resume Next

            rdoEmail.Delete()
            If Err.Number = 0 Then blnReturn = True
            Call Err.Clear()

        End If

        Call ReleaseCOM(rdoEmail)
        rdoEmail = Nothing
        Return blnReturn

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.DeleteItemFromOutlookPermanently", "")
    End Function

    ''' <summary>
    ''' Opens the message by EntryID and optional StoreID and sends it through RDO. Only error
    ''' -2147467259 from Send turns the result into False. Any other Send error is ignored under
    ''' Resume Next, and True is still returned. A message that cannot be opened gives False.
    ''' </summary>
    Public Function SendOutgoingMailRDO(ByVal strMailEntryID As String, ByVal strMailStoreID As String) As Boolean
        On Error GoTo L2

        Dim rdoMail As Object = Nothing
        Dim blnReturn As Boolean = False

        If Not StartRdoSession() Then Return Nothing

        On Error Resume Next

        If strMailStoreID <> "" Then
            rdoMail = objRdoSession.GetMessageFromID(strMailEntryID, strMailStoreID)
        Else
            rdoMail = objRdoSession.GetMessageFromID(strMailEntryID)
        End If

        ' Clears any lookup error so the Err.Number test after Send sees only what Send raises.
        Call Err.Clear()

        On Error GoTo L2

        If Not rdoMail Is Nothing Then

            On Error Resume Next

            rdoMail.Send()

            If Err.Number = -2147467259 Then
                Call Err.Clear()
                Return Nothing

            End If

            blnReturn = True

        End If

        rdoMail = Nothing
        Return blnReturn
        Exit Function
L2:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.SendOutgoingMailRDO", "")
    End Function

    ''' <summary>
    ''' Overload taking the Outlook item itself. Unlike the string overload it does not call
    ''' StartRdoSession, so objRdoSession must already be open; otherwise the lookup fails under
    ''' Resume Next and False is returned. Here an error from Send goes to the handler rather than
    ''' being ignored.
    ''' </summary>
    Public Function SendOutgoingMailRDO(ByRef ouiOutGoingEmail As Object) As Boolean
        On Error GoTo L1

        Dim rdoMail As Object = Nothing
        Dim strStoreID As String = ""
        Dim blnReturn As Boolean = False

        On Error Resume Next
        strStoreID = ouiOutGoingEmail.Parent.StoreID
        Call Err.Clear()

        On Error Resume Next

        If strStoreID <> "" Then
            rdoMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID, strStoreID)
        Else
            rdoMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID)
        End If
        Call Err.Clear()

        On Error GoTo L1

        If Not rdoMail Is Nothing Then
            rdoMail.Send()
            blnReturn = True
        End If

        Call ReleaseCOMObject(rdoMail)
        rdoMail = Nothing

        Return blnReturn

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.SendOutgoingMailRDO", "")
    End Function

    Public Function getRDOAddressEntryOfThisUser(ByVal strUser As String) As Object
        On Error GoTo L2

        Dim rdoAdd As Object = Nothing
        Dim colAddEntry As Object = Nothing
        Dim rdoFrom As Object = Nothing

        If StartRdoSession() Then
            On Error Resume Next
            colAddEntry = objRdoSession.AddressBook.ResolveNameEx(strUser)
            Call Err.Clear()

            On Error GoTo L2
            If Not colAddEntry Is Nothing Then
                If colAddEntry.Count > 0 Then
                    For Each rdoAdd In colAddEntry
                        If LCase(rdoAdd.Name) = LCase(strUser) Or LCase(rdoAdd.SMTPAddress) = LCase(strUser) Then
                            rdoFrom = rdoAdd
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        Return rdoFrom
        Exit Function
L2:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.getRDOAddressEntryOfThisUser", "")
    End Function

    ''' <summary>
    ''' Uses the same exact name-or-SMTP match as getRDOAddressEntryOfThisUser. When the whole
    ''' address book yields no collection, it retries the global address list and then the personal
    ''' address book.
    ''' </summary>
    Public Function GetRDOAddressEntryFromSenderMail(ByVal strUserOrEmail As String) As Object
        On Error GoTo L2

        Dim rdoAdd As Object = Nothing
        Dim colAddEntry As Object = Nothing

        If StartRdoSession() Then
            On Error Resume Next
            colAddEntry = objRdoSession.AddressBook.ResolveNameEx(strUserOrEmail)
            Call Err.Clear()

            ' ResolveNameEx errors are swallowed above, so a Nothing collection is the only signal
            ' to fall back to a narrower list.
            If colAddEntry Is Nothing Then
                On Error Resume Next
                colAddEntry = objRdoSession.AddressBook.GAL.ResolveNameEx(strUserOrEmail)
            End If

            If colAddEntry Is Nothing Then
                colAddEntry = objRdoSession.AddressBook.PAB.ResolveNameEx(strUserOrEmail)
            End If

            Call Err.Clear()
            On Error GoTo L2

            If Not colAddEntry Is Nothing Then
                If colAddEntry.Count > 0 Then
                    For Each rdoAdd In colAddEntry
                        If LCase(rdoAdd.Name) = LCase(strUserOrEmail) Or LCase(rdoAdd.SMTPAddress) = LCase(strUserOrEmail) Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        colAddEntry = Nothing
        Return rdoAdd
        Exit Function
L2:
        Call subGlobalErrorHandler(Err, Erl, "GetAddressEntryFromSenderMail", "")
    End Function

    ''' <summary>
    ''' Reopens the Outlook item through RDO the same way the send routines do and shows it with
    ''' display; returns True only when display raised no error.
    ''' </summary>
    Public Function DisplayOutgoingMailRDO(ByRef ouiOutGoingEmail As Object) As Boolean
        On Error GoTo L1
        Dim rdoMail As Object = Nothing

        Dim strStoreID As String = ""
        Dim blnReturn As Boolean = False

        If Not StartRdoSession() Then Return Nothing

        On Error Resume Next
        strStoreID = ouiOutGoingEmail.Parent.StoreID

        On Error Resume Next

        If strStoreID <> "" Then
            rdoMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID, strStoreID)
        Else
            rdoMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID)
        End If
        Call Err.Clear()

        On Error GoTo L1

        If Not rdoMail Is Nothing Then

            On Error Resume Next

            rdoMail.display()
            If Err.Number = 0 Then blnReturn = True
            Call Err.Clear()

        End If

        rdoMail = Nothing

        Return blnReturn

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.DisplayOutgoingMailRDO", "")
    End Function

    ''' <summary>
    ''' Sends an Outlook message through a SafeMailItem wrapper: the message is saved, wrapped,
    ''' given the auth key and sent, and the caller's ByRef variable is set to Nothing. With
    ''' blnDeliverNow, MAPIUtils is asked to deliver at once and the Outlook send/receive button is
    ''' clicked as well. Every step runs under Resume Next, so a failure anywhere is not reported.
    ''' </summary>
    Public Sub SendAutoEmail(ByRef objOutlookMsg As Object, Optional ByVal blnDeliverNow As Boolean = False)
        On Error GoTo L0


        Dim mai As Object = Nothing
        On Error Resume Next
        objOutlookMsg.save()

        mai = RedemptionLoaded.SafeMailItem
        mai.Item = objOutlookMsg

        With mai
            .AuthKey = REDEMPTIONKEY
            .Send()

        End With
        Call ReleaseCOMObject(mai)
        mai = Nothing

        objOutlookMsg = Nothing

        If blnDeliverNow Then
            If funcStartRedemption() Then
                objRedemption.DeliverNow()
            End If

            ClickSendReceiveButtonInOutlook()
        End If

        Call Err.Clear()


        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.SendAutoEmail", "")
    End Sub

    ''' <summary>
    ''' Wraps the contact in a SafeContactItem and returns its Email1Address; returns an empty
    ''' string when the loader yields no wrapper.
    ''' </summary>
    Public Function GetEmailAddressFromOutlookContact(ByVal objOutlookContact As Object) As String
        On Error GoTo L0

        Dim strToEmail As String = ""
        Dim con As Object = Nothing

        con = RedemptionLoaded.SafeContactItem

        If Not con Is Nothing Then
            With con
                .AuthKey = REDEMPTIONKEY
                .Item = objOutlookContact
            End With


            strToEmail = con.Email1Address
        End If
        Call ReleaseCOMObject(con)
        con = Nothing

        Return strToEmail

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "ImportContacts.GetEmailAddressFromOutlookContact", "")
    End Function

    ''' <summary>
    ''' Returns FirstName and LastName joined by one space, so a contact with only the first name
    ''' 'Ann' yields 'Ann ' with a trailing space, and both empty yield ' '. Email1Address comes
    ''' back through strEmail, which is left untouched when no wrapper is created.
    ''' </summary>
    Public Function GetFullNameFromOutlookContact(ByVal objOutlookContact As Outlook.ContactItem, ByRef strEmail As String) As String
        On Error GoTo L0
        Dim strToEmail As String = ""
        Dim con As Object = Nothing

        con = RedemptionLoaded.SafeContactItem

        If Not con Is Nothing Then
            With con
                .AuthKey = REDEMPTIONKEY
                .Item = objOutlookContact
            End With
            strToEmail = con.FirstName & " " & con.LastName
            strEmail = con.Email1Address
        End If

        Call ReleaseCOMObject(con)
        con = Nothing
        Return strToEmail

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "ImportContacts.GetFullNameFromOutlookContact", "")
    End Function

    ''' <summary>
    ''' Follows the same reopen-and-display path as DisplayOutgoingMailRDO, except that a failed
    ''' lookup shows a message box before returning False.
    ''' </summary>
    Public Function DisplayOutlookItemViaRDO(ByVal ouiItem As Object) As Boolean
        On Error GoTo L1
        Dim rdoItem As Object = Nothing

        Dim strStoreID As String = ""
        Dim blnReturn As Boolean = False

        If Not StartRdoSession() Then Return Nothing

        On Error Resume Next
        strStoreID = ouiItem.Parent.StoreID

        On Error Resume Next

        If strStoreID <> "" Then
            rdoItem = objRdoSession.GetMessageFromID(ouiItem.EntryID, strStoreID)
        Else
            rdoItem = objRdoSession.GetMessageFromID(ouiItem.EntryID)
        End If
        Call Err.Clear()

        On Error GoTo L1

        If Not rdoItem Is Nothing Then

            On Error Resume Next

            rdoItem.display()
            If Err.Number = 0 Then blnReturn = True
            Call Err.Clear()

        Else
            MsgBox("FAILED RDO")
        End If

        rdoItem = Nothing

        Return blnReturn

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.DisplayOutlookItemViaRDO", "")
    End Function

    ''' <summary>
    ''' Opens the shared RDO session once and reuses it; a later call returns True as soon as
    ''' objRdoSession is set, without checking it again. A new session gets the auth key, then
    ''' either logs on by itself or borrows the MAPI session of the namespace held in
    ''' ounCurrNameSpace.
    ''' </summary>
    Public Function StartRdoSession() As Boolean
        On Error GoTo L0

        StartRdoSession = False

        If RedemptionLoaded Is Nothing Then RedemptionLoaded = New cELREVANLibLoader

        If objRdoSession Is Nothing Then


            objRdoSession = RedemptionLoaded.new_RDOSession
            If Not objRdoSession Is Nothing Then
                objRdoSession.AuthKey = REDEMPTIONKEY
                ' Inside Outlook the session shares Outlook's MAPI session; a client process
                ' without Outlook logs on by itself.
                If ounCurrNameSpace Is Nothing Then
                    objRdoSession.Logon()
                Else
                    objRdoSession.MAPIOBJECT = ounCurrNameSpace.MAPIOBJECT
                End If

                If Err.Number = 0 Then
                    StartRdoSession = True

                Else
                    StartRdoSession = False
                End If
            End If
        Else
            StartRdoSession = True
        End If

        Exit Function
L0:
        ' This one error code gets a dialog offering to open a help article in the browser, and
        ' any other error goes to the global handler. Either way the function returns False, since
        ' the result was set to False on entry.
        If Err.Number = -2147220998 Then
            Dim msgResult As MsgBoxResult = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Personal Knowledgebase Add-in")

            If msgResult = MsgBoxResult.Ok Then
                Dim strKBArticle As String = "https://www.peldenor.com/kb/wrong-os-or-os-version-for-application-3-2/"
                ExecuteShell(strKBArticle)
            End If

        ElseIf Err.Number <> 0 Then
            Call subGlobalErrorHandler(Err, Erl, "Helper.StartRdoSession", "")
        End If
    End Function

    ''' <summary>
    ''' Drops only the reference; the next StartRdoSession call builds and logs on a fresh session.
    ''' </summary>
    Public Sub subShutdownRdoSession()
        objRdoSession = Nothing
    End Sub

    ''' <summary>
    ''' Resolves a display name to an SMTP address through a MAPIUtils recipient. When the entry's
    ''' SmtpAddress is empty or lacks an '@', the value of property 972947486 on the address entry
    ''' is used instead. Returns an empty string when MAPIUtils cannot start or nothing resolves.
    ''' </summary>
    Function GetSMTPAddressFromUserName(ByVal SenderName As String) As String
        Dim rdoColl As Object = Nothing

        GetSMTPAddressFromUserName = ""
        Dim rdoAddEntry As Object = Nothing
        On Error GoTo L1
        funcStartRedemption()
        If Not objRedemption Is Nothing Then
            rdoColl = objRedemption.CreateRecipient(SenderName)
        End If

        If Not rdoColl Is Nothing Then
            'Try resolving it first
            rdoColl.Resolve()

            ' From here on errors are skipped, so a recipient whose AddressEntry cannot be read
            ' leaves the result empty.
            On Error Resume Next
            rdoAddEntry = rdoColl.AddressEntry

            If Not rdoAddEntry Is Nothing Then
                GetSMTPAddressFromUserName = rdoAddEntry.SmtpAddress
                If GetSMTPAddressFromUserName = "" Or InStr(GetSMTPAddressFromUserName, "@") = 0 Then
                    GetSMTPAddressFromUserName = rdoAddEntry.Fields(972947486)
                End If
            End If

        End If


        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "GetSMTPAddressFromUserName", "")

    End Function


    ''' <summary>
    ''' Reads the session's current user once and caches the name and email in the module fields. It
    ''' relies on objRdoSession already being open; otherwise the fields stay empty and the next
    ''' call tries again.
    ''' </summary>
    Public Sub GetOutlookCurrentUser()
        If OutlookCurrentUserName <> "" Then Exit Sub
        Dim rdoCurrentUser As Object = Nothing

        On Error Resume Next

        rdoCurrentUser = objRdoSession.CurrentUser

        On Error Resume Next

        If Not rdoCurrentUser Is Nothing Then
            OutlookCurrentUserName = fnz(rdoCurrentUser.Name, VariantType.Char)
            OutlookCurrentUserEmail = fnz(rdoCurrentUser.SMTPAddress, VariantType.Char)
            ' Some entries expose no SMTP address; the plain Address is stored instead.
            If OutlookCurrentUserEmail = "" Then OutlookCurrentUserEmail = fnz(rdoCurrentUser.Address, VariantType.Char)
        End If
        Call Err.Clear()

        Call ReleaseCOMObject(rdoCurrentUser)
        rdoCurrentUser = Nothing

        Exit Sub

        Call subGlobalErrorHandler(Err, Erl, "GetCurrentUser", "")
    End Sub

    ''' <summary>
    ''' Builds a 'yyyy-MM-dd HH:mm:ss' string for the start or end of the given day. Month 3 and day
    ''' 5 become '03' and '05'. The time is '00:00:00' for a start bound and '23:59:00' for an end
    ''' bound, not '23:59:59'.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(ByVal dtDate As Date, ByVal blnStart As Boolean)
        On Error GoTo L0

        Dim strTime As String

        If blnStart Then
            strTime = "00:00:00"
        Else
            strTime = "23:59:00"
        End If

        Dim strMonth As String = Month(dtDate)
        ' Month returns an unpadded number, so a single digit is zero-padded to keep the
        ' fixed-width format.
        If Len(strMonth) = 1 Then strMonth = "0" & strMonth

        Dim strDay As String = DateAndTime.Day(dtDate)
        If Len(strDay) = 1 Then strDay = "0" & strDay
        Return Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "GetRedemptionFriendlyDate", "")
    End Function

    ''' <summary>
    ''' Uses the same format as GetRedemptionFriendlyDate but keeps the date's own hour and minute
    ''' and always writes '00' seconds; 9:07 becomes '09:07:00', so seconds are dropped rather than
    ''' rounded.
    ''' </summary>
    Public Function GetRedemptionFriendlyDateTime(ByVal dtDate As Date)
        On Error GoTo L0

        Dim strHour, strTime, strMinutes, strMonth, strDay As String

        strHour = Hour(dtDate)
        If Len(strHour) = 1 Then strHour = "0" & strHour
        strMinutes = Minute(dtDate)
        If Len(strMinutes) = 1 Then strMinutes = "0" & strMinutes
        strTime = strHour & ":" & strMinutes & ":00"

        strMonth = Month(dtDate)
        If Len(strMonth) = 1 Then strMonth = "0" & strMonth

        strDay = DateAndTime.Day(dtDate)
        If Len(strDay) = 1 Then strDay = "0" & strDay
        Return Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "GetRedemptionFriendlyDateTime", "")
    End Function

    ''' <summary>
    ''' Calls Cleanup on the MAPIUtils object before dropping it, so the next funcStartRedemption
    ''' builds a new one.
    ''' </summary>
    Public Sub subShutdownRedemption()
        If Not objRedemption Is Nothing Then objRedemption.Cleanup()
        objRedemption = Nothing
    End Sub

    ''' <summary>
    ''' Creates the shared MAPIUtils object once, sets its auth key and returns True while it
    ''' exists; returns False when the loader yields nothing. The error branch mirrors the one in
    ''' StartRdoSession.
    ''' </summary>
    Public Function funcStartRedemption() As Boolean
        On Error GoTo L0
        Dim blnAns As Boolean = False

        If RedemptionLoaded Is Nothing Then
            RedemptionLoaded = New cELREVANLibLoader
        End If


        If objRedemption Is Nothing Then

            objRedemption = RedemptionLoaded.MAPIUtils
            If Not objRedemption Is Nothing Then
                objRedemption.AuthKey = REDEMPTIONKEY

                blnAns = True
            End If

        Else
            blnAns = True
        End If

        Return blnAns

        Exit Function
L0:
        If Err.Number = -2147220998 Then
            Dim msgResult As MsgBoxResult = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Personal Knowledgebase Add-in")

            If msgResult = MsgBoxResult.Ok Then
                Dim strKBArticle As String = "https://www.peldenor.com/kb/wrong-os-or-os-version-for-application-3-2/"
                ExecuteShell(strKBArticle)
            End If

        ElseIf Err.Number <> 0 Then
            Call subGlobalErrorHandler(Err, Erl, "Helper.StartRedemption", "")
        End If
    End Function

    ''' <summary>
    ''' Opens a message by EntryID and StoreID through the shared session, starting the session
    ''' first if needed. An empty EntryID or a failed lookup returns Nothing; StoreID defaults to an
    ''' empty string and is always passed on.
    ''' </summary>
    Public Function GetItemFromID_RDO(ByVal EntryID As String, Optional ByVal StoreID As String = "")
        On Error GoTo L1

        If EntryID = "" Then Exit Function

        Dim rdoSafeTicketItem As Object = Nothing

        If objRdoSession Is Nothing Then
            StartRdoSession()
        End If

        If Not objRdoSession Is Nothing Then
            On Error Resume Next

            rdoSafeTicketItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
            Call Err.Clear()

        End If


        Return rdoSafeTicketItem

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "GetItemFromID_RDO", "")
    End Function


    ''' <summary>
    ''' Reads a named property through the item's own GetIDsFromNames and Fields, so it needs an
    ''' item exposing those members, such as an RDO message, unlike GetFieldValueFromItem. Dates are
    ''' shifted from GMT to local through objRedemption, which must already be started. A DBNull
    ''' result becomes '' for strings, stays as is for dates and becomes 0 otherwise. A blank value
    ''' becomes 0 for Long, Integer, Double and Boolean.
    ''' </summary>
    Public Function GetFieldValueFromItemRDO(ByVal ouiItem As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = vbString, Optional ByVal blnOutlookAPI As Boolean = False) As Object 'This function ensures returning of a value instead of error when field value is not set
        On Error GoTo L1

        Dim varValue As Object = Nothing


        On Error Resume Next
        Dim lngPropTag As Long = ouiItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", strFieldName)
        varValue = ouiItem.Fields(lngPropTag)


        If intDataType = vbDate Then
            ' If objRedemption is Nothing, this call fails under Resume Next and the raw value is
            ' kept.
            varValue = objRedemption.HrGMTToLocal(varValue)
        End If

        On Error Resume Next
        If IsDBNull(varValue) Then
            If intDataType = vbString Then
                varValue = ""
            ElseIf intDataType = vbDate Then
            Else
                varValue = 0
            End If
        ElseIf Trim(varValue) = "" Then
            If intDataType = vbLong Or intDataType = vbInteger Or intDataType = vbDouble Then
                varValue = 0
            ElseIf intDataType = vbBoolean Then
                varValue = 0
            End If
        End If

        Call Err.Clear()
        Return varValue

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "ELREVANLib.GetFieldValueFromItemRDO", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)
    End Function

    ''' <summary>
    ''' Returns the text before the first '(' with spaces trimmed: 'Ann Lee (Sales)' gives 'Ann Lee'
    ''' and '(Sales)' gives ''. Text without '(' is returned unchanged.
    ''' </summary>
    Public Function fncFullNameFromDisplayName(ByVal strDisplay As String)
        Dim intPos As Integer

        fncFullNameFromDisplayName = ""
        On Error Resume Next
        intPos = InStr(1, strDisplay, "(")

        If intPos > 0 Then
            fncFullNameFromDisplayName = Trim(Left(strDisplay, intPos - 1))
        Else
            fncFullNameFromDisplayName = strDisplay
        End If
        Exit Function
        Call Err.Clear()
    End Function

    ''' <summary>
    ''' Returns the fixed-name subfolder of the default Drafts folder, creating it when Folders.Item
    ''' finds nothing. Errors are skipped throughout, so a closed session or a failed creation
    ''' yields Nothing.
    ''' </summary>
    Public Function GetTITDraftFolderRDO() 'GetTITDraftFolder (Last updated on 20th July 2012)
        On Error GoTo L1

        Dim oufTIT As Object = Nothing
        Dim rdoDraft As Object = Nothing
        Dim strFolder As String = ""


        strFolder = "Personal KB"
        On Error Resume Next

        rdoDraft = objRdoSession.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)

        If Not rdoDraft Is Nothing Then
            On Error Resume Next
            oufTIT = rdoDraft.Folders.Item(strFolder)


            If oufTIT Is Nothing Then
                oufTIT = rdoDraft.Folders.Add(strFolder, Outlook.OlDefaultFolders.olFolderDrafts)
            End If
            Call Err.Clear()
        End If
        rdoDraft = Nothing

        Return oufTIT

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "redemption.GetTITDraftFolder", "")
    End Function

    ''' <summary>
    ''' Chooses a Redemption Safe* wrapper by a substring of the upper-cased MessageClass and binds
    ''' the item to it. The tests run in order and match anywhere in the class, so 'IPM.NOTE.X' gets
    ''' a mail wrapper and 'IPM.SCHEDULE.MEETING.REQUEST' gets a meeting wrapper through the
    ''' 'IPM.SCHEDULE' test. An unknown or unreadable class returns Nothing.
    ''' </summary>
    Public Function GetSafeObject(ByRef ouiOutlookItem As Object) As Object

        On Error GoTo L1
        Dim MessageClass As String
        Dim SafeItem As Object = Nothing

        If Not ouiOutlookItem Is Nothing Then
            On Error Resume Next
            MessageClass = UCase(ouiOutlookItem.MessageClass)
            Call Err.Clear()


            On Error GoTo L1

            If InStr(MessageClass, "IPM.NOTE") > 0 Then
                SafeItem = RedemptionLoaded.SafeMailItem

            ElseIf InStr(MessageClass, "IPM.POST") > 0 Then
                SafeItem = RedemptionLoaded.SafePostItem

            ElseIf InStr(MessageClass, "IPM.APPOINTMENT") > 0 Or InStr(MessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
                SafeItem = RedemptionLoaded.SafeAppointmentItem

            ElseIf InStr(MessageClass, "IPM.MEETING") > 0 Then
                SafeItem = RedemptionLoaded.SafeMeetingItem

            ElseIf InStr(MessageClass, "IPM.TASK") > 0 Then
                SafeItem = RedemptionLoaded.SafeTaskItem

            ElseIf InStr(MessageClass, "IPM.SCHEDULE") > 0 Then
                SafeItem = RedemptionLoaded.SafeMeetingItem

            ElseIf InStr(MessageClass, "IPM.ACTIVITY") > 0 Then
                SafeItem = RedemptionLoaded.SafeJournalItem

            ElseIf InStr(MessageClass, "IPM.CONTACT") > 0 Then
                SafeItem = RedemptionLoaded.SafeContactItem

            Else
                SafeItem = Nothing
            End If

            If Not SafeItem Is Nothing Then
                With SafeItem
                    .AuthKey = REDEMPTIONKEY
                    .Item = ouiOutlookItem
                End With
            End If
        End If
        Return SafeItem

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.GetSafeObject", "")
    End Function

    ''' <summary>
    ''' Prefers the HTML body and falls back to the plain Body when HTMLBody is empty; a Nothing
    ''' item gives ''.
    ''' </summary>
    Public Function GetSafeBody(ByVal objSafeItem As Object) As String
        On Error GoTo L0
        Dim strBody As String = ""


        If Not objSafeItem Is Nothing Then
            strBody = objSafeItem.HTMLBody
            If strBody = "" Then
                strBody = objSafeItem.Body
            End If
        End If

        Return strBody


        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "getSafeBody", "")
    End Function

    ''' <summary>
    ''' This function is used to retrieve the body from outlook item
    ''' via RDO
    ''' </summary>
    ''' <param name="ouiOutlookItem">Outlook Item</param>
    ''' <param name="blnPlainBody">This bit will ensure if the function should 
    ''' fetch the HTML body or the Plain Body.
    ''' If only plain body is required, pass TRUE (default is false)
    ''' </param>
    ''' <returns>String</returns>
    Public Function GetSafeBodyFromOutlookItem(ByVal ouiOutlookItem As Object, Optional ByVal blnPlainBody As Boolean = False) As String
        'Last Updated on: 5th July (PMOD-28)
        On Error Resume Next
        Dim strReturn As String = ""

        ' The item is wrapped through GetSafeObject, so an item whose message class has no wrapper
        ' leaves the result empty.
        Dim objSafeItem As Object = GetSafeObject(ouiOutlookItem)

        If Not objSafeItem Is Nothing Then

            If Not blnPlainBody Then
                strReturn = objSafeItem.HTMLBody
                If strReturn = "" Then
                    strReturn = objSafeItem.Body
                End If

            Else
                strReturn = objSafeItem.Body
            End If

        End If
        objSafeItem = Nothing

        Return strReturn

        Call Err.Clear()
        Exit Function

        Call subGlobalErrorHandler(Err, Erl, "GetSafeBodyFromOutlookItem", "")
    End Function

    ''' <summary>
    ''' Makes the same body choice as GetSafeBodyFromOutlookItem but reads the object directly, for
    ''' items that already expose Body and HTMLBody; any read error leaves ''.
    ''' </summary>
    Public Function GetSafeBodyFromRDOItem(ByVal ouiOutlookItem As Object, Optional ByVal blnPlainBody As Boolean = False) As String
        On Error Resume Next
        Dim strReturn As String = ""

        If Not blnPlainBody Then
            strReturn = ouiOutlookItem.HTMLBody
            If strReturn = "" Then
                strReturn = ouiOutlookItem.Body
            End If

        Else
            strReturn = ouiOutlookItem.Body
        End If

        Return strReturn

        Call Err.Clear()
        Exit Function

        Call subGlobalErrorHandler(Err, Erl, "GetSafeBodyFromRDOItem", "")
    End Function

    ''' <summary>
    ''' Returns an empty string for every input.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItemForSharePointUpdate(ByVal ouiOutlookItem As Object, Optional ByVal TicketID As Integer = 0) As String
        On Error Resume Next

        Dim strReturn As String = ""

        Return strReturn

        Call Err.Clear()
        Exit Function

        Call subGlobalErrorHandler(Err, Erl, "GetSafeBodyFromOutlookItemForSharePointUpdate", "")
    End Function

    ''' <summary>
    ''' Reads one addressing, body, phone or company value from a safe item into strValue and
    ''' returns True when strFieldName is one of the handled names. Address, phone and company
    ''' values pass through Get250CharactersLimitValue. An unknown name returns False with strValue
    ''' set to ''.
    ''' </summary>
    Public Function GetSafeFieldValue(ByVal objSafeItem As Object, ByVal strFieldName As String, ByRef strValue As Object, Optional ByVal TicketID As Integer = 0) As Boolean
        On Error Resume Next
        GetSafeFieldValue = False

        Select Case strFieldName
            Case "ReceivedByName", "SenderEmailAddress", "SenderName", "To", "SentOnBehalfOfName", "ReceivedOnBehalfOfName", "ReplyRecipientNames", "BCC", "CC", "Recipients"

                GetSafeFieldValue = True

                If strFieldName = "ReceivedByName" Then
                    strValue = objSafeItem.ReceivedByName

                ElseIf strFieldName = "SenderName" Then
                    strValue = objSafeItem.SenderName

                ElseIf strFieldName = "To" Then
                    strValue = objSafeItem.To

                ElseIf strFieldName = "SentOnBehalfOfName" Then
                    strValue = objSafeItem.SentOnBehalfOfName

                ElseIf strFieldName = "ReceivedOnBehalfOfName" Then
                    strValue = objSafeItem.ReceivedOnBehalfOfName

                ElseIf strFieldName = "Recipients" Then
                    ' Recipients is accepted but always yields an empty value.
                    strValue = ""

                ElseIf strFieldName = "ReplyRecipientNames" Then
                    strValue = objSafeItem.ReplyRecipientNames

                ElseIf strFieldName = "BCC" Then
                    strValue = objSafeItem.BCC

                ElseIf strFieldName = "CC" Then
                    strValue = objSafeItem.CC

                End If

                strValue = Get250CharactersLimitValue(strValue)

            Case "Body", "HTMLBody"
                GetSafeFieldValue = True

                If strFieldName = "Body" Then
                    ' Each CRLF pair becomes '<BR>', so 'a' CRLF 'b' is returned as 'a<BR>b'.
                    strValue = Replace(objSafeItem.Body, vbCrLf, "<BR>")

                ElseIf strFieldName = "HTMLBody" Then
                    On Error Resume Next

                    Dim objTempSafeMailAddressid As Object = objSafeItem.Sender
                    If Not objTempSafeMailAddressid Is Nothing Then
                        Dim strTempAssignedToName As String = objTempSafeMailAddressid.Name
                    End If

                    On Error GoTo L21

                End If

            Case "SenderContactNumber"

                ' The phone value comes from property 974913566 of the sender entry, falling back
                ' to property 973602846 when that is empty. With no sender, strValue keeps
                ' whatever the caller passed in before the length limit is applied.
                If Not objSafeItem.Sender Is Nothing Then
                    Dim strToContactPhoneNumber As String = ""
                    strToContactPhoneNumber = fnz(objSafeItem.Sender.Fields(974913566), VariantType.Char)

                    If strToContactPhoneNumber = "" Then
                        strToContactPhoneNumber = fnz(objSafeItem.Sender.Fields(973602846), VariantType.Char)
                    End If
                    strValue = strToContactPhoneNumber

                End If
                strValue = Get250CharactersLimitValue(strValue)

                GetSafeFieldValue = True

            Case "SenderCompanyName"

                If Not objSafeItem.Sender Is Nothing Then
                    ' The company value comes from property 974520350 of the sender entry; with no
                    ' sender the caller's value is kept.
                    strValue = fnz(objSafeItem.Sender.Fields(974520350), VariantType.Char)

                End If
                strValue = Get250CharactersLimitValue(strValue)

                GetSafeFieldValue = True

            Case Else
                strValue = ""
        End Select

        Call Err.Clear()

        Exit Function
L21:
        Call subGlobalErrorHandler(Err, Erl, "ELREVANLib.GetSafeFieldValue", "")
    End Function

    ''' <summary>
    ''' Returns the sender's address of an Outlook mail through a SafeMailItem: SmtpAddress first,
    ''' then Address, then property 972947486 when the result still has no '@'. Returns '' when
    ''' MAPIUtils cannot start, since the wrapper is only built after funcStartRedemption succeeds.
    ''' </summary>
    Public Function GetEmailAddressFromMailItem(ByVal ouiEmail As Object) As String
        Dim objAddress As Object = Nothing
        Dim objMail As Object = Nothing
        Dim strEmail As String = ""
        On Error GoTo L1

        If funcStartRedemption() Then
            objMail = RedemptionLoaded.SafeMailItem
            With objMail
                .AuthKey = REDEMPTIONKEY
                .Item = ouiEmail
            End With

            objAddress = objMail.Sender

        End If

        If Not objAddress Is Nothing Then
            On Error Resume Next
            strEmail = objAddress.SmtpAddress
            Call Err.Clear()

            If strEmail = "" Then
                On Error Resume Next
                strEmail = objAddress.Address
                Call Err.Clear()

            End If

            If InStr(1, strEmail, "@") = 0 Then
                strEmail = objAddress.Fields(972947486)
            End If

        End If

        Call ReleaseCOMObject(objAddress)
        objAddress = Nothing

        Call ReleaseCOMObject(objMail)
        objMail = Nothing

        Return strEmail


        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "ELREVANLib.GetEmailAddressFromMailItem", "")
    End Function

    ''' <summary>
    ''' Reads a user-defined field either through the Outlook API helper or, by default, through
    ''' MAPIUtils named-property calls on the item. When MAPIUtils is unavailable or either
    ''' MAPIUtils call raises an error, it falls back to the Outlook API helper, so both paths are
    ''' tried before giving up.
    ''' </summary>
    Public Function GetFieldValueFromItem(ByVal ouiItem As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = vbString, Optional ByVal blnOutlookAPI As Boolean = False) As Object
        On Error GoTo L2
        Dim varValue As Object = Nothing


        If blnOutlookAPI Then
            varValue = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")

        Else
            If objRedemption Is Nothing Then
                funcStartRedemption()
            End If

            If Not objRedemption Is Nothing Then

                On Error Resume Next
                Dim lngPropTag As Long = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)
                varValue = objRedemption.HrGetOneProp(ouiItem, lngPropTag)


                If Err.Number <> 0 Then
                    Call Err.Clear()

                Else
                    ' Named date properties are read as GMT and shifted to local time;
                    ' SetFieldValueToItem applies the opposite shift on write.
                    If intDataType = vbDate Then
                        varValue = objRedemption.HrGMTToLocal(varValue)
                    End If

                    If IsDBNull(varValue) Then
                        If intDataType = vbString Then
                            varValue = ""
                        ElseIf intDataType = vbDate Then
                        Else
                            varValue = 0
                        End If
                    End If
                    Return varValue

                End If
            End If

            varValue = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")

        End If
        Return varValue

        Exit Function
L2:
        Call subGlobalErrorHandler(Err, Erl, "ELREVANLib.GetFieldValueFromItem", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)
    End Function

    ''' <summary>
    ''' Writes a user-defined field, preferring MAPIUtils named properties unless blnOutlookAPI is
    ''' set. A failed tag lookup or missing MAPIUtils sends the write to the Outlook API helper.
    ''' Otherwise HrSetOneProp writes it and saves the item only when blnSave is True. Errors from
    ''' the write itself go to the global handler.
    ''' </summary>
    Public Sub SetFieldValueToItem(ByRef ouiItem As Object, ByVal strFieldName As String, ByVal varValue As Object, Optional ByVal intDataType As VariantType = vbString, Optional ByVal blnOutlookAPI As Boolean = False, Optional ByVal blnSave As Boolean = False)
        On Error GoTo L1

        If blnOutlookAPI Then
            Call subSetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, varValue, intDataType, False, False)

        Else
            If objRedemption Is Nothing Then
                funcStartRedemption()
            End If

            If Not objRedemption Is Nothing Then
                On Error Resume Next
                Dim lngPropTag As Long = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)

                If Err.Number <> 0 Then
                    Call Err.Clear()

                Else
                    On Error GoTo L1

                    If intDataType = vbDate Then
                        varValue = objRedemption.HrLocalToGMT(varValue)
                    End If

                    If IsDBNull(varValue) Then
                        If intDataType = vbString Then
                            varValue = ""
                        ElseIf intDataType = vbDate Then
                        Else
                            varValue = 0
                        End If
                    End If

                    Call objRedemption.HrSetOneProp(ouiItem, lngPropTag, varValue, blnSave)

                    Exit Sub

                End If
            End If

            Call subSetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, varValue, intDataType, False, False)
        End If

        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "ELREVANLib.SetFieldValueToItem", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)
    End Sub

    ''' <summary>
    ''' Returns the sender's name or, with blnRecipient, all recipient names joined by ';', skipping
    ''' entries that yield nothing. Apostrophes are removed from the result, so O'Neil comes back as
    ''' ONeil.
    ''' </summary>
    Public Function GetSenderNameFromMailItem(ByVal ouiMail As Object, Optional ByVal blnRecipient As Boolean = False) As String
        On Error GoTo L1
        Dim objAddress As Object
        Dim strTemp As String = ""
        Dim strName As String = ""


        On Error Resume Next


        If Not blnRecipient Then
            objAddress = ouiMail.Sender
            strName = GetNameFromSafeSender(objAddress)

        Else
            Dim objRecipient As Object

            ' Each recipient object goes straight to GetNameFromSafeSender, which reads the same
            ' Name, SMTPAddress, Address and Fields members.
            For Each objRecipient In ouiMail.Recipients
                objAddress = objRecipient

                strTemp = GetNameFromSafeSender(objAddress)

                If strTemp <> "" Then
                    If strName <> "" Then
                        strName = strName & ";" & strTemp
                    Else
                        strName = strTemp
                    End If
                End If

            Next
        End If

        Call Err.Clear()

        objAddress = Nothing

        Return Replace(strName, "'", "")

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.GetSenderNameFromMailItem", "")
    End Function

    ''' <summary>
    ''' Picks a display value for an address object: Name, else SMTPAddress, else Address. When that
    ''' fallback has no '@', it is replaced by property 972947486.
    ''' </summary>
    Private Function GetNameFromSafeSender(ByVal objSafeSender As Object) As String
        Dim strTemp As String = ""
        On Error GoTo L1

        If Not objSafeSender Is Nothing Then
            strTemp = objSafeSender.Name

            If strTemp = "" Then
                On Error Resume Next
                strTemp = objSafeSender.SMTPAddress
                Call Err.Clear()

                If strTemp = "" Then
                    On Error Resume Next
                    strTemp = objSafeSender.Address
                    Call Err.Clear()

                End If

                If strTemp <> "" Then
                    If InStr(1, strTemp, "@") = 0 Then
                        strTemp = objSafeSender.Fields(972947486)
                    End If
                End If

            End If
        End If

        Return strTemp


        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.GetSenderNameFromMailItem", "")
    End Function

    ''' <summary>
    ''' Fills the ListView with one row per store of each account whose AccountType is 3, skipping
    ''' the account's public folders store and unnamed stores. Each row uses the Inbox or, with
    ''' blnSentFolder, the Sent Items folder. Its FolderPath is the item key, the store name is its
    ''' text, and the subitem is the folder name plus ' (Default)' for the default store. A private
    ''' RDO session sharing the Outlook session's MAPI object is used and released at the end.
    ''' </summary>
    Public Sub LoadAllAccounts(ByRef lvList As System.Windows.Forms.ListView, ByVal blnSentFolder As Boolean)
        On Error GoTo L0
        Dim List As System.Windows.Forms.ListViewItem = Nothing


        Dim strDefault As String = ""
        Dim oufTemp As Object = Nothing
        Dim rdoSession As Object
        Dim rdoAccounts As Object = Nothing
        Dim rdoAccount As Object = Nothing
        Dim rdoStore As Object = Nothing
        Dim strStoreName As String = ""
        Dim strStorePath As String = ""
        Dim strFolderName As String = ""

        Dim strPublicStore As String = ""

        rdoSession = RedemptionLoaded.new_RDOSession
        rdoSession.AuthKey = REDEMPTIONKEY
        rdoSession.MAPIOBJECT = oua.Session.MAPIOBJECT
        rdoAccounts = rdoSession.Accounts

        For Each rdoAccount In rdoAccounts
            If rdoAccount.AccountType = 3 Then
                If Not rdoAccount.PublicFoldersStore Is Nothing Then
                    strPublicStore = rdoAccount.PublicFoldersStore.Name
                Else
                    strPublicStore = ""
                End If


                For Each rdoStore In rdoAccount.AllStores

                    On Error Resume Next
                    strStoreName = rdoStore.Name
                    If strStoreName <> strPublicStore And strStoreName <> "" Then


                        'Clear the trash field (@ 06-08-2010)
                        strDefault = ""


                        On Error Resume Next

                        If Not blnSentFolder Then
                            oufTemp = rdoStore.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                        Else
                            oufTemp = rdoStore.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)
                        End If
                        Call Err.Clear()


                        On Error GoTo L0

                        If Not oufTemp Is Nothing Then

                            On Error Resume Next
                            strStorePath = Trim(oufTemp.FolderPath)
                            strFolderName = oufTemp.Name
                            Call Err.Clear()

                            On Error GoTo L0

                            If strStorePath <> "" And strFolderName <> "" Then
                                List = lvList.Items.Add(strStorePath, rdoStore.Name, "store")

                                ' strDefault is cleared for each store, so the marker only follows
                                ' the default store.
                                If rdoStore.Default = True Then strDefault = " (Default)"

                                List.SubItems.Add(strFolderName & strDefault)

                                Call ReleaseCOMObject(List)
                                List = Nothing
                            End If

                        End If
                        ' Reset so that a store whose default folder cannot be read is not listed
                        ' with the previous store's folder.
                        oufTemp = Nothing

                    End If
                Next
            End If
        Next

        Call ReleaseCOMObject(rdoAccounts)
        rdoAccounts = Nothing
        Call ReleaseCOMObject(rdoSession)
        rdoSession = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "LoadAllAccounts", "")
    End Sub
    ''' <summary>
    ''' Walks the stores the same way as LoadAllAccounts, but returns the chosen folders' paths
    ''' joined by CRLF, or an empty string when none qualify.
    ''' </summary>
    Public Function GetAllMailboxesPaths(ByVal blnSentFolder As Boolean) As String
        On Error GoTo L1

        Dim oufTemp As Object = Nothing
        Dim rdoSession As Object
        Dim rdoAccounts As Object = Nothing
        Dim rdoAccount As Object = Nothing
        Dim rdoStore As Object = Nothing
        Dim strStoreName As String = ""
        Dim strAllStore As String = ""
        Dim strStorePath As String = ""
        Dim strPublicStore As String = ""

        rdoSession = RedemptionLoaded.new_RDOSession
        rdoSession.AuthKey = REDEMPTIONKEY
        rdoSession.MAPIOBJECT = oua.Session.MAPIOBJECT
        rdoAccounts = rdoSession.Accounts

        For Each rdoAccount In rdoAccounts
            If rdoAccount.AccountType = 3 Then
                If Not rdoAccount.PublicFoldersStore Is Nothing Then
                    strPublicStore = rdoAccount.PublicFoldersStore.Name

                End If

                For Each rdoStore In rdoAccount.AllStores
                    On Error Resume Next
                    strStoreName = rdoStore.Name

                    If strStoreName <> strPublicStore And strStoreName <> "" Then


                        On Error Resume Next

                        If Not blnSentFolder Then
                            oufTemp = rdoStore.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                        Else
                            oufTemp = rdoStore.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)
                        End If
                        Call Err.Clear()

                        On Error GoTo L1

                        If Not oufTemp Is Nothing Then

                            On Error Resume Next
                            strStorePath = Trim(oufTemp.FolderPath)

                            If strAllStore = "" Then
                                strAllStore = strStorePath
                            Else
                                strAllStore = strAllStore & vbCrLf & strStorePath
                            End If

                        End If

                        oufTemp = Nothing


                    End If
                Next
            End If
        Next

        Call ReleaseCOMObject(rdoAccounts)
        rdoAccounts = Nothing
        Call ReleaseCOMObject(rdoSession)
        rdoSession = Nothing

        Return strAllStore

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "GetAllMailboxesPaths", "")
    End Function

    ''' <summary>
    ''' Releases one runtime-callable-wrapper reference and sets the caller's variable to Nothing.
    ''' Returns the remaining reference count, or 0 when the object was already Nothing.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
        On Error Resume Next

        If Not objCOM Is Nothing Then
            ReleaseCOMObject = System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
        End If
        objCOM = Nothing

        Call Err.Clear()
    End Function

    ''' <summary>
    ''' Works like ReleaseCOMObject, but when intOutlookVersion is 0 it only clears the variable.
    ''' Otherwise it forces a garbage collection after each release.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object) As Integer
        On Error Resume Next
        If intOutlookVersion = 0 Then Exit Function

        If Not IsNothing(objCOM) Then
            ReleaseCOM = System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            GC.Collect()
        End If

        objCOM = Nothing
        Call Err.Clear()
    End Function

    ''' <summary>
    ''' Looks up a folder by path through the shared session, which must already be open; a lookup
    ''' error goes to the global handler and the result is Nothing.
    ''' </summary>
    Public Function funcFolderFromPathRDO(ByVal strPath As String, Optional ByVal blnReportError As Boolean = False) As Object
        Dim folDummy As Object = Nothing
        On Error GoTo L0

        folDummy = objRdoSession.GetFolderFromPath(strPath)

        Return folDummy

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "funcFolderFromPathRDO", "")
    End Function
    ''' <summary>
    ''' True when funcFolderFromPathRDO finds the folder; a bad path or a closed session gives
    ''' False.
    ''' </summary>
    Public Function IsFolderAvailableRDO(ByVal strFolderpath As String) As Boolean
        On Error GoTo L0

        IsFolderAvailableRDO = False

        Dim rdoFolder As Object = Nothing

        rdoFolder = funcFolderFromPathRDO(strFolderpath, False)

        If Not rdoFolder Is Nothing Then
            IsFolderAvailableRDO = True
        End If
        rdoFolder = Nothing

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "CommonDBCodes.IsFolderAvailableRDO", "")
    End Function

    '************************************************************************************************************
    ' Description:  This function is used to move an item to the Drafts folder via Redemption objects 
    '               and move it back to the current folder
    ' Parameters:   objTicket --> It is the outlook ticket that needs to be moved to draft folder via Redemption objects 
    ' Returns:      object
    ' Throws:       N.A.
    ' References:   Outlook object model, Redemption object model
    ' Date:         07-Dec-2009
    ' Revision History:
    '******************************************************************************
    ' YYYYMMDD      Description
    ' 20091207      moves an item to Draft folder via Redemption objects
    ' 20100930      changes made to other datatype moving of drafts to folder not working properly 
    ' 20120713      changes made to get the current folder by using redemption objects
    '************************************************************************************************************
    Public Function MoveToDraftAndBackToOpenFolderRDO(ByVal objTicket As Object) As Object
        On Error GoTo L1


        ' Moves the item into the default Drafts folder and straight back to its original parent,
        ' returning the item from the second move. Each failed step shows a numbered popup and
        ' yields Nothing. If the move back fails, the item stays in Drafts and Nothing is
        ' returned.
        Dim objReturn As Object = Nothing
        Dim rdoCurrentFolder As Object = Nothing
        Dim rdoDraftFolder As Object = Nothing
        Dim objMovedBack As Object = Nothing

        On Error Resume Next
        rdoDraftFolder = objRdoSession.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
        Call Err.Clear()
        On Error GoTo L1
        If Not rdoDraftFolder Is Nothing Then


            rdoCurrentFolder = objTicket.Parent


            If Not rdoCurrentFolder Is Nothing Then


                On Error Resume Next
                objReturn = objTicket.Move(rdoDraftFolder)
                Call Err.Clear()
                On Error GoTo L1
                If Not objReturn Is Nothing Then

                    'Move it back to the old folder
                    On Error Resume Next
                    objMovedBack = objReturn.Move(rdoCurrentFolder)

                    Call Err.Clear()


                Else
                    PopupMessage("Error Code: 565 - objDraftTicket is nothing", "Personal Knowledgebase Add-in")
                End If

            Else
                PopupMessage("Error Code: 564 - oufCurrentFolder is nothing", "Personal Knowledgebase Add-in")
            End If

        Else
            PopupMessage("Error Code: 563 - oufDraftFolder is nothing", "Personal Knowledgebase Add-in")
        End If

        rdoDraftFolder = Nothing
        objReturn = Nothing
        rdoCurrentFolder = Nothing


        Return objMovedBack

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.MoveToDraftAndBackToOpenFolderRDO", "")
    End Function

    ''' <summary>
    ''' Shows the RDO folder picker with the Inbox type as default, starting the session if needed,
    ''' and returns the chosen folder, or Nothing on error. Afterwards the given form is activated
    ''' by its caption and focused, so it comes back to the front after the dialog.
    ''' </summary>
    Public Function funcPickOutlookFolderRDO(ByRef frmToReactiveate As Object)
        Dim oufTemp As Object = Nothing

        Dim intDefaultFolderType As Integer = 0 'Inbox Folder

        On Error Resume Next
        If objRdoSession Is Nothing Then
            StartRdoSession()
        End If

        If Not objRdoSession Is Nothing Then
            oufTemp = objRdoSession.PickFolder(, "Please select folder", , , intDefaultFolderType)
        End If

        If Not frmToReactiveate Is Nothing Then
            AppActivate(frmToReactiveate.Text)
            frmToReactiveate.Focus()
        End If
        Call Err.Clear()

        Return oufTemp
    End Function

    ''' <summary>
    ''' Copies attachments from one safe item to another and merges the source HTML body into the
    ''' destination, returning the destination's EntryID. Attachments are saved to a GUID-named temp
    ''' folder, re-added to the destination, and the folder is then deleted. Images with a content
    ''' ID keep it, so 'cid:' references in the merged body still match. Other attachments replace
    ''' any same-name attachment, and their names are reported through strNewAttachmentsAdded. If
    ''' either item is Nothing, it returns at once without changes.
    ''' </summary>
    Public Function CopyHTMLCIDImagesFromItemToItemRDO(ByRef SafeSourceItem As Object, ByRef SafeDestinationItem As Object, Optional ByVal blnAttachAll As Boolean = True, Optional ByVal intHTMLBodyCopy As typHTMLBodyCopy = typHTMLBodyCopy.copyBOF, Optional ByVal strReplacePlaceHolder As String = "", Optional ByVal blnExplicitSave As Boolean = False, Optional ByVal strSubPartBody As String = "", Optional ByRef strNewAttachmentsAdded As String = "", Optional ByRef blnHasAttachments As Boolean = True) As String
        'This function will copy the CID images from sourceitem to destination item
        'Last Updated on 4th June 2015 (PMOD-26)
        Dim objSafeAttachment As Object = Nothing
        Dim objAttachment As Object = Nothing
        Dim strCIDName As String = ""
        Dim strExtractedFile As String = ""
        Dim strTempDir As String = ""
        Dim strExtractFolder As String = ""
        Dim strFolderName As String = ""
        Dim strBaseFolder As String = ""
        Dim strSourceBody As String = ""
        Dim strDestinationBody As String = ""
        Dim blnAttachImage As Boolean = False
        Dim lngIndex As Long = 0
        Dim strNewMsgID As String = ""

        On Error Resume Next
        blnHasAttachments = False

        If SafeDestinationItem Is Nothing Then Exit Function

        If SafeSourceItem Is Nothing Then Exit Function

        'Get HTMLBody of source and destination item
        strSourceBody = GetSafeBody(SafeSourceItem)
        strDestinationBody = GetSafeBody(SafeDestinationItem)

        ' The extraction folder is a fresh GUID under the temp path, so separate calls do not
        ' share files.
        strTempDir = fncClearEndSlash(fncGetTempPath)

        strBaseFolder = GenerateGUID
        strFolderName = strBaseFolder & "\"
        strExtractFolder = fncClearEndSlash(strTempDir & "\" & strFolderName)


        If SafeSourceItem.Attachments.Count > 0 Then


            On Error Resume Next
            If My.Computer.FileSystem.DirectoryExists(strExtractFolder) Then
                My.Computer.FileSystem.DeleteDirectory(strExtractFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If

            Call Err.Clear()

            If Not My.Computer.FileSystem.DirectoryExists(strExtractFolder) Then

                On Error Resume Next
                My.Computer.FileSystem.CreateDirectory(strExtractFolder)

                ' If the subfolder cannot be created, files go straight into the temp folder
                ' instead.
                If Err.Number <> 0 Then
                    Call Err.Clear()
                    strFolderName = ""
                    strExtractFolder = strTempDir
                End If
            End If

            On Error Resume Next
            For Each objSafeAttachment In SafeSourceItem.Attachments
                strCIDName = ""


                If LCase(objSafeAttachment.FileName) <> "picture (device independent bitmap)" Then
                    ' The value read into strCIDName is matched against 'cid:' references below,
                    ' and the same tag is written back on the copy.
                    strCIDName = Trim(objSafeAttachment.Fields(923926558))

                    strExtractedFile = GetExtractedFilePath(strExtractFolder, objSafeAttachment.FileName)
                    If strExtractedFile = "" Then Continue For

                    objSafeAttachment.SaveAsFile(strExtractedFile)

                    ' Attach decision: start from blnAttachAll, force True for a content-ID image
                    ' whose extracted file exists, then force False when strSubPartBody is given
                    ' but lacks 'cid:' plus that ID, compared ignoring case. For example, with ID
                    ' 'img1' the image is copied only if the sub-part contains 'cid:img1'.
                    blnAttachImage = blnAttachAll

                    If strCIDName <> "" And IsImageFile(objSafeAttachment.FileName) Then
                        If My.Computer.FileSystem.FileExists(strExtractedFile) Then
                            blnAttachImage = True
                        End If

                        If strSubPartBody <> "" Then
                            'If subpart body is given, we'll only copy those images which are present in subpart
                            If InStr(LCase(strSubPartBody), "cid:" & LCase(strCIDName)) = 0 Then
                                blnAttachImage = False
                            End If
                        End If

                    End If

                    If blnAttachImage Then


                        'Flow along normal lines
                        If strCIDName = "" Then

                            ' For attachments without a content ID, an index above 0 from
                            ' getAttachmentIndexFromItems marks a destination attachment that is
                            ' removed first, so the copy replaces it rather than duplicating it.
                            lngIndex = getAttachmentIndexFromItems(SafeDestinationItem, objSafeAttachment)

                            If lngIndex > 0 Then


                                'Attachment with same name is there in safeitem

                                On Error Resume Next
                                SafeDestinationItem.Attachments.Remove(lngIndex)

                                Call Err.Clear()

                            End If

                        End If


                        On Error Resume Next

                        objAttachment = SafeDestinationItem.Attachments.Add(strExtractedFile)

                        Call Err.Clear()

                        On Error Resume Next
                        If objAttachment IsNot Nothing Then

                            If strCIDName <> "" Then

                                blnHasAttachments = True

                                On Error Resume Next
                                ' The copy gets the fixed content type 'image/jpeg' and the
                                ' original content ID, whatever the image's actual format.
                                objAttachment.Fields(923664414) = "image/jpeg"
                                objAttachment.Fields(923926558) = strCIDName

                            Else
                                If strNewAttachmentsAdded = "" Then
                                    strNewAttachmentsAdded = objSafeAttachment.FileName
                                Else
                                    strNewAttachmentsAdded = strNewAttachmentsAdded & ", " & objSafeAttachment.FileName
                                End If
                            End If

                            Call ReleaseCOM(objAttachment)
                            objAttachment = Nothing

                        End If

                    End If
                End If
                On Error Resume Next
            Next

            On Error Resume Next
            If My.Computer.FileSystem.DirectoryExists(fncClearEndSlash(strExtractFolder)) Then
                My.Computer.FileSystem.DeleteDirectory(fncClearEndSlash(strExtractFolder), FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            Call Err.Clear()
        End If


        ' Body merge: 0 puts the source body first, copyEOF appends it after the destination body,
        ' and copyPlaceHolder replaces each occurrence of strReplacePlaceHolder with the source.
        ' An empty placeholder leaves the body unchanged. Joined bodies are separated by two <br>
        ' tags and passed through FilterSecurityRiskHTMLTag.
        If intHTMLBodyCopy = 0 Then
            SafeDestinationItem.HTMLBody = FilterSecurityRiskHTMLTag(strSourceBody & "<br><br>" & strDestinationBody)

        ElseIf intHTMLBodyCopy = typHTMLBodyCopy.copyEOF Then
            SafeDestinationItem.HTMLBody = FilterSecurityRiskHTMLTag(strDestinationBody & "<br><br>" & strSourceBody)

        ElseIf intHTMLBodyCopy = typHTMLBodyCopy.copyPlaceHolder Then

            If strReplacePlaceHolder <> "" Then

                If Not SafeDestinationItem Is Nothing Then
                    SafeDestinationItem.HTMLBody = FilterSecurityRiskHTMLTag(Replace(strDestinationBody, strReplacePlaceHolder, strSourceBody))
                End If
            End If
        End If

        On Error Resume Next
        ' The item is saved before EntryID is read, so a new destination item has an ID to return.
        Call SafeDestinationItem.Save()

        Call Err.Clear()


        If Not SafeDestinationItem Is Nothing Then
            strNewMsgID = SafeDestinationItem.EntryID

            On Error Resume Next
            ' With blnExplicitSave, the item is also closed with the save option.
            If blnExplicitSave Then
                strNewMsgID = SafeDestinationItem.EntryID

                SafeDestinationItem.Close(Outlook.OlInspectorClose.olSave)
            End If
        End If

        Call Err.Clear()

        On Error Resume Next
        Call ReleaseCOMObject(objSafeAttachment)
        objSafeAttachment = Nothing

        Call ReleaseCOMObject(objAttachment)
        objAttachment = Nothing

        Return strNewMsgID


        Exit Function

        Call subGlobalErrorHandler(Err, Erl, "Redemption.CopyHTMLCIDImagesFromItemToItemRDO", "")
    End Function

    ''' <summary>
    ''' Builds the full path for an attachment file inside strFolder. GetFileName drops any
    ''' directory part, so '..\a.txt' becomes 'a.txt' within the folder. The result must start with
    ''' the folder path and be longer than it, so an empty name, a path outside the folder or any
    ''' exception gives ''.
    ''' </summary>
    Private Function GetExtractedFilePath(ByVal strFolder As String, ByVal strFileName As String) As String
        Try
            Dim strBase As String = System.IO.Path.GetFullPath(fncClearEndSlash(strFolder) & "\")
            Dim strPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(strBase, System.IO.Path.GetFileName(strFileName)))
            If strPath.StartsWith(strBase, StringComparison.OrdinalIgnoreCase) AndAlso strPath.Length > strBase.Length Then
                Return strPath
            End If
        Catch
        End Try
        Return ""
    End Function

End Module
