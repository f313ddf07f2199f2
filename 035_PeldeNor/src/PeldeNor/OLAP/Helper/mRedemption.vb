' Wraps the Redemption COM library in module-level helpers for an Outlook add-in. It lazily
' creates one shared RDO session (objRdoSession) and one utility object (objRedemption), resolves
' users and shared folders through the address book, lists account stores, and reads or writes
' item data through safe wrapper objects. StartRdoSession and funcStartRedemption create the
' shared objects, and most helpers call them first; GetCurrentUser and GetCurrentUserEmail only
' read objRdoSession if it already exists. GetSafeObject picks a wrapper by message class, and the
' sender, recipient, body and field helpers build on it. Errors are mostly skipped with On Error
' Resume Next or logged through subGlobalErrorHandler, after which functions return their type's
' default.
Option Explicit On

Imports Microsoft.Office.Interop.Outlook
Imports AMTWebEditNET


Namespace PeldeNor.OLAP.Helper
Public Module mRedemption
    ' Global types
    'Object holding the "Redemption" library
    Public Enum ExchangeConnectionStatusRDO
        ''' <summary>
        ''' Connection modes as reported by the session's ExchangeConnectionMode; the members are
        ''' not in numeric order, and IsOutlookConnectedToExchangeRDO treats the four offline or
        ''' disconnected members as not connected.
        ''' </summary>
        olNoExchange = 0
        olCachedDisconnected = 400
        olCachedConnectedFull = 700
        olCachedConnectedDrizzle = 600
        olCachedConnectedHeaders = 500
        olDisconnected = 300
        olCachedOffline = 200
        olOffline = 100
        olOnline = 800
    End Enum

    ''' <summary>
    ''' Utility object created lazily by funcStartRedemption from the loader's MAPIUtils and used
    ''' for DeliverNow, GetIDsFromNames and HrsetOneProp; subShutdownRedemption calls Cleanup on it
    ''' before dropping the reference.
    ''' </summary>
    Public objRedemption As Object
    ''' <summary>
    ''' Loader that supplies every Redemption object in this module (sessions, safe wrappers,
    ''' address lists); both start functions recreate it if it has been set to Nothing.
    ''' </summary>
    Public RedemptionLoaded As New AMTWebEditNET.cAMTLibLoader
    ''' <summary>
    ''' Assigned as AuthKey to RDO sessions, to the utility object and to most safe wrappers right
    ''' after they are created.
    ''' </summary>
    Public Const REDEMPTIONKEY As String = "REDEMPTION_AUTH_KEY_PLACEHOLDER"
    'Object holding the RDO session
    Public objRdoSession As Object = Nothing

    ''' <summary>
    ''' Local offset from UTC in minutes, positive east of UTC, set only when StartRdoSession
    ''' creates the session; while it is 0, GetRedemptionFriendlyDate writes plain 00:00:00 and
    ''' 23:59:00 day boundaries with no UTC shift.
    ''' </summary>
    Public dbOffsetUTCLocalMinutes As Double
    ''' <summary>
    ''' Read by StartRdoSession: True binds the new session to the running namespace's MAPI object,
    ''' False makes the session call logon on its own.
    ''' </summary>
    Public blnAddinMode As Boolean

    ''' <summary>
    ''' MAPI property type codes. PT_SHORT, PT_LONG, PT_FLOAT, PT_DOUBLE and PT_LONGLONG repeat the
    ''' values of PT_I2, PT_I4, PT_R4, PT_R8 and PT_I8, while PT_STRING (30) differs from PT_UNICODE
    ''' (31); GetDASLTag ORs one of these into a named-property ID.
    ''' </summary>
    Public Const PT_UNSPECIFIED As Integer = 0
    Public Const PT_NULL As Integer = 1
    Public Const PT_I2 As Integer = 2
    Public Const PT_I4 As Integer = 3
    Public Const PT_R4 As Integer = 4
    Public Const PT_R8 As Integer = 5
    Public Const PT_CURRENCY As Integer = 6
    Public Const PT_APPTIME As Integer = 7
    Public Const PT_ERROR As Integer = 10
    Public Const PT_BOOLEAN As Integer = 11
    Public Const PT_OBJECT As Integer = 13
    Public Const PT_I8 As Integer = 20
    Public Const PT_UNICODE As Integer = 31
    Public Const PT_SYSTIME As Integer = 64
    Public Const PT_CLSID As Integer = 72
    Public Const PT_BINARY As Integer = 258
    Public Const PT_SHORT As Integer = 2
    Public Const PT_LONG As Integer = 3
    Public Const PT_FLOAT As Integer = 4
    Public Const PT_DOUBLE As Integer = 5
    Public Const PT_LONGLONG As Integer = 20
    Public Const PT_STRING As Integer = 30

    ''' <summary>
    ''' Property-set GUID passed to GetIDsFromNames by both SetFieldValueToItem and GetDASLTag, so
    ''' both resolve field names in the same set; changing it changes which named properties are
    ''' written and queried.
    ''' </summary>
    Public Const sGUID As String = "{00020329-0000-0000-C000-000000000046}"

    Public Bit64App As Boolean = False

    Public Const THS_DBINFO_NAME As String = "THODBInfo"
    Public Const THS_LICENSEINFO_NAME As String = "THOLicenseInfo"
    Public Const THS_INSTALLDATE_NAME As String = "THOInstallDateInfo"

    ''' <summary>
    ''' Resolves a display name or e-mail address to an RDO address entry. It tries the session's
    ''' address book, then the GAL, then the PAB, and stops at the first source that returns a list.
    ''' An entry in that list is accepted when its Name or SMTPAddress equals the input ignoring
    ''' case, and Exit For leaves that entry in objAddressEntry for the Return.
    ''' </summary>
    Public Function GetRDOAddressEntryFromSenderMail(ByVal strUserOrEmail As String) As Object
        Dim objAddressEntry As Object = Nothing
        Dim objAddressList As Object = Nothing

        On Error GoTo L0
        If StartRdoSession() Then
            'Search first in the default Address Book
            On Error Resume Next
            ' Under Resume Next a failed resolve leaves objAddressList as Nothing, which is the
            ' condition that lets the GAL and then the PAB fallbacks run.
            objAddressList = objRdoSession.AddressBook.ResolveNameEx(strUserOrEmail)
            Err.Clear()
            If objAddressList Is Nothing Then
                'Then search into the GAL
                On Error Resume Next
                objAddressList = objRdoSession.AddressBook.GAL.ResolveNameEx(strUserOrEmail)
            End If
            If objAddressList Is Nothing Then
                'Then search into PABs
                On Error Resume Next
                objAddressList = objRdoSession.AddressBook.PAB.ResolveNameEx(strUserOrEmail)
            End If
            Err.Clear()
            On Error GoTo L0
            'Then find the user
            If Not objAddressList Is Nothing Then
                If objAddressList.Count > 0 Then
                    ' Both sides go through LCase, so an input typed in capitals still matches an
                    ' entry stored in lower case.
                    For Each objAddressEntry In objAddressList
                        'Check also if user's email is matching
                        If (LCase(objAddressEntry.Name) = LCase(strUserOrEmail)) Or (LCase(objAddressEntry.SMTPAddress) = LCase(strUserOrEmail)) Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        ' Only the list is released; the entry that is returned stays live for the caller.
        ReleaseCOMObject(objAddressList)
        objAddressList = Nothing
        Return objAddressEntry
        Exit Function
L0:
        ' The handler only logs, so after an error the function returns Nothing because no Return
        ' was reached.
        subGlobalErrorHandler(Err, Erl, "GetAddressEntryFromSenderMail", "")
    End Function

    ''' <summary>
    ''' Returns False only when the session reports one of the four offline or disconnected modes.
    ''' Online, every cached-connected mode, olNoExchange, and the case where no session could be
    ''' started all keep the default True. An error goes to the handler, after which the function
    ''' returns False.
    ''' </summary>
    Public Function IsOutlookConnectedToExchangeRDO() As Boolean
        Dim blnExchangeOffline As Boolean = True

        On Error GoTo L0
        ' The start result is not checked; the Is Nothing test below decides whether the mode is
        ' read at all.
        If objRdoSession Is Nothing Then
            StartRdoSession()
        End If
        If Not objRdoSession Is Nothing Then
            Select Case objRdoSession.ExchangeConnectionMode
                Case ExchangeConnectionStatusRDO.olCachedDisconnected, _
                ExchangeConnectionStatusRDO.olCachedOffline, _
                ExchangeConnectionStatusRDO.olDisconnected, _
                ExchangeConnectionStatusRDO.olOffline
                    blnExchangeOffline = False
            End Select
        End If
        Return blnExchangeOffline
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "IsOutlookConnectedToExchangeRDO", "")
    End Function

    ''' <summary>
    ''' Turns an RDO folder into an Outlook MAPIFolder by looking up its EntryID and StoreID in
    ''' ounCurrNameSpace; when the lookup fails under Resume Next, Nothing is returned.
    ''' </summary>
    Public Function getMAPIFolderFromRdoFolder(ByVal rdoFolder As Object) As Microsoft.Office.Interop.Outlook.MAPIFolder
        On Error GoTo L1
        Dim objMAPIFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        On Error Resume Next
        objMAPIFolder = ounCurrNameSpace.GetFolderFromID(rdoFolder.EntryID, rdoFolder.StoreID)
        Err.Clear()
        Return objMAPIFolder
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "getMAPIFolderFromRdoFolder", "")
    End Function

    ''' <summary>
    ''' Resolves strUser in the default address book only, without the GAL or PAB fallbacks of
    ''' GetRDOAddressEntryFromSenderMail. The match is copied into objRDOAddressEntry, so the result
    ''' stays Nothing when no entry's Name or SMTPAddress equals strUser ignoring case.
    ''' </summary>
    Public Function getRDOAddressEntryOfThisUser(ByVal strUser As String) As Object
        On Error GoTo L2
        Dim objAddressEntry As Object = Nothing
        Dim objAddressList As Object = Nothing
        Dim objRDOAddressEntry As Object = Nothing
        If StartRdoSession() Then
            'Search first in the default Address Book
            On Error Resume Next
            objAddressList = objRdoSession.AddressBook.ResolveNameEx(strUser)
            Err.Clear()
            On Error GoTo L2
            If Not objAddressList Is Nothing Then
                If objAddressList.Count > 0 Then
                    For Each objAddressEntry In objAddressList
                        'Check also if user's email is matching
                        If (LCase(objAddressEntry.Name) = LCase(strUser)) Or (LCase(objAddressEntry.SMTPAddress) = LCase(strUser)) Then
                            objRDOAddressEntry = objAddressEntry
                            Exit For
                        End If
                    Next

                End If
            End If
        End If
        ReleaseCOMObject(objAddressEntry)
        ReleaseCOMObject(objAddressList)
        Return objRDOAddressEntry
        Exit Function
L2:
        subGlobalErrorHandler(Err, Erl, "getRDOAddressEntryOfThisUser", "")
    End Function

    ''' <summary>
    ''' Opens another user's default folder (Inbox unless FolderType says otherwise). strUser is
    ''' resolved in the default address book, and the entry whose Name or SMTP address matches is
    ''' passed to GetSharedDefaultFolder. getMAPIFolderFromRdoFolder then turns the RDO folder into
    ''' an Outlook MAPIFolder. Any step that finds nothing makes the result Nothing.
    ''' </summary>
    Public Function GetSharedMailboxDefaultFolder(ByVal strUser As String, Optional ByVal FolderType As OlDefaultFolders = OlDefaultFolders.olFolderInbox) As Microsoft.Office.Interop.Outlook.MAPIFolder
        On Error GoTo L2

        Dim objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        Dim objRDOFolder As Object = Nothing
        Dim objAddressEntry As Object = Nothing
        Dim objAddressList As Object = Nothing
        Dim objRDOAddressEntry As Object = Nothing
        If StartRdoSession() Then
            'Search first in the default Address Book
            On Error Resume Next
            objAddressList = objRdoSession.AddressBook.ResolveNameEx(strUser)
            Err.Clear()
            On Error GoTo L2
            If Not objAddressList Is Nothing Then
                If objAddressList.Count > 0 Then
                    For Each objAddressEntry In objAddressList
                        'Check also if user's email is matching
                        If (LCase(objAddressEntry.Name) = LCase(strUser)) Or (LCase(objAddressEntry.SMTPAddress) = LCase(strUser)) Then
                            objRDOAddressEntry = objAddressEntry
                            Exit For
                        End If
                    Next
                End If
            End If
            If Not objRDOAddressEntry Is Nothing Then
                On Error Resume Next
                ' A failure to open the shared folder is suppressed here, so it yields Nothing
                ' instead of reaching the L2 handler.
                objRDOFolder = objRdoSession.GetSharedDefaultFolder(objRDOAddressEntry, FolderType)
                Err.Clear()
                On Error GoTo L2
                If Not objRDOFolder Is Nothing Then
                    objFolder = getMAPIFolderFromRdoFolder(objRDOFolder)
                End If
            End If
        End If
        ReleaseCOMObject(objAddressEntry)
        objAddressEntry = Nothing
        objRDOFolder = Nothing
        ReleaseCOMObject(objAddressList)
        objAddressList = Nothing
        Return objFolder
        Exit Function
L2:
        subGlobalErrorHandler(Err, Erl, "GetSharedMailboxDefaultFolder", "")
    End Function

    ''' <summary>
    ''' Creates a temporary RDO session that shares Outlook's MAPI session through
    ''' oua.Session.MAPIOBJECT. It then walks the stores of each account whose AccountType is 3,
    ''' skipping the public folder store and unnamed stores. For the first default store it finds,
    ''' it returns the FolderPath of default folder 5 when blnSentFolder is True, or 6 when it is
    ''' False. If no store qualifies, the result is an empty string.
    ''' </summary>
    Public Function GetDefaultAccountPath(ByVal blnSentFolder As Boolean) As String
        On Error GoTo L3

        Dim strFolder As String = ""
        Dim objFolder As Object = Nothing
        Dim objRDOSession As Object
        Dim objAccounts As Object = Nothing
        Dim objAccount As Object = Nothing
        Dim objCurrStore As Object = Nothing
        Dim strPublicStore As String = ""
        Dim strCurrStoreName As String = ""
        Dim strReturnPath As String = ""

        ' A separate session is used instead of objRdoSession, so this does not depend on
        ' StartRdoSession having run; it is released on both exit paths.
        objRDOSession = RedemptionLoaded.new_RDOSession()
        objRDOSession.AuthKey = REDEMPTIONKEY
        objRDOSession.MAPIOBJECT = oua.Session.MAPIOBJECT
        objAccounts = objRDOSession.Accounts

        For Each objAccount In objAccounts
            If objAccount.AccountType = 3 Then
                If Not objAccount.PublicFoldersStore Is Nothing Then
                    ' strPublicStore is only overwritten when an account has a public folder
                    ' store, so a later account without one is compared against the earlier
                    ' account's store name.
                    strPublicStore = objAccount.PublicFoldersStore.Name
                End If

                'Enumerate the stores under this account
                For Each objCurrStore In objAccount.AllStores
                    'This statement is crashing Outlook with some proxies.
                    'Maybe it is the oIMAP in the .term file to change
                    On Error Resume Next
                    ' If this read fails under Resume Next, strCurrStoreName keeps the value from
                    ' the previous store, or stays empty for the first store.
                    strCurrStoreName = objCurrStore.Name
                    'Process only if the store is not the public folder store
                    If (strCurrStoreName <> strPublicStore) And (strCurrStoreName <> "") Then
                        ' Only the account's default store can produce a path; the other stores
                        ' are passed over.
                        If (objCurrStore.Default = True) Then
                            On Error Resume Next
                            If blnSentFolder = False Then
                                objFolder = objCurrStore.GetDefaultFolder(6)
                            Else
                                objFolder = objCurrStore.GetDefaultFolder(5)
                            End If
                            Err.Clear()
                            On Error GoTo L3
                            If Not objFolder Is Nothing Then
                                strReturnPath = objFolder.FolderPath
                                ' The early-return path releases the accounts collection and the
                                ' temporary session, just like the normal exit further down.
                                ReleaseCOMObject(objAccounts)
                                objAccounts = Nothing
                                ReleaseCOMObject(objRDOSession)
                                objRDOSession = Nothing
                                Return strReturnPath
                                Exit Function
                            End If
                            objFolder = Nothing
                        End If
                    End If
                Next
            End If
        Next
        ReleaseCOMObject(objAccounts)
        objAccounts = Nothing
        ReleaseCOMObject(objRDOSession)
        objRDOSession = Nothing
        Return strReturnPath
        Exit Function
L3:
        subGlobalErrorHandler(Err, Erl, "GetDefaultAccountPath", "")
    End Function

    ''' <summary>
    ''' Fills lvList with one row per named, non-public store of each account whose AccountType is
    ''' 3. The item key is the trimmed path of the chosen default folder, the text is the store name
    ''' with image key "store", and a subitem shows the folder name, with " (Default)" added for the
    ''' default store. blnSentFolder picks folder 5 instead of 6, as in GetDefaultAccountPath.
    ''' Stores whose folder is missing, or has an empty path or name, are left out.
    ''' </summary>
    Public Sub LoadAllAccounts(ByRef lvList As System.Windows.Forms.ListView, ByVal blnSentFolder As Boolean)
        On Error GoTo L0
        Dim objItem As System.Windows.Forms.ListViewItem = Nothing
        Dim strDef As String = ""
        Dim objFolder As Object = Nothing
        Dim objRDOSession As Object
        Dim objAccounts As Object = Nothing
        Dim objAccount As Object = Nothing
        Dim objCurrStore As Object = Nothing
        Dim strCurrStoreName As String = ""
        Dim strFolderPath As String = ""
        Dim strFolderName As String = ""
        Dim strPublicStore As String = ""

        objRDOSession = RedemptionLoaded.new_RDOSession()
        objRDOSession.AuthKey = REDEMPTIONKEY
        objRDOSession.MAPIOBJECT = oua.Session.MAPIOBJECT
        objAccounts = objRDOSession.Accounts

        For Each objAccount In objAccounts
            If objAccount.AccountType = 3 Then
                If Not objAccount.PublicFoldersStore Is Nothing Then
                    strPublicStore = objAccount.PublicFoldersStore.Name
                End If

                'Enumerate the stores under this account
                For Each objCurrStore In objAccount.AllStores
                    'This statement is crashing Outlook with some proxies.
                    'Maybe it is the oIMAP in the .term file to change
                    On Error Resume Next
                    strCurrStoreName = objCurrStore.Name
                    'Process only if the store is not the public folder store
                    If (strCurrStoreName <> strPublicStore) And (strCurrStoreName <> "") Then
                        ' Reset for each store so the " (Default)" suffix never carries over from
                        ' an earlier row.
                        strDef = ""
                        On Error Resume Next
                        If blnSentFolder = False Then
                            objFolder = objCurrStore.GetDefaultFolder(6)
                        Else
                            objFolder = objCurrStore.GetDefaultFolder(5)
                        End If
                        Err.Clear()
                        On Error GoTo L0
                        If Not objFolder Is Nothing Then
                            On Error Resume Next
                            strFolderPath = Trim(objFolder.FolderPath)
                            strFolderName = objFolder.Name
                            Err.Clear()
                            On Error GoTo L0
                            If (strFolderPath <> "") And (strFolderName <> "") Then
                                ' Uses the Items.Add(key, text, imageKey) overload, so the folder
                                ' path becomes the item's Name key and the store name is the
                                ' visible text.
                                objItem = lvList.Items.Add(strFolderPath, objCurrStore.Name, "store")
                                If objCurrStore.Default = True Then strDef = " (Default)"
                                objItem.SubItems.Add(strFolderName & strDef)
                                ReleaseCOMObject(objItem)
                                objItem = Nothing
                            End If
                        End If
                        ' Cleared so that the Is Nothing test for the next store cannot pick up
                        ' this store's folder when GetDefaultFolder fails.
                        objFolder = Nothing
                    End If
                Next
            End If
        Next
        ReleaseCOMObject(objAccounts)
        objAccounts = Nothing
        ReleaseCOMObject(objRDOSession)
        objRDOSession = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "LoadAllAccounts", "")
    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs with the current user's name and e-mail. It prefers the loader's
    ''' SafeCurrentUser and falls back to objRdoSession.CurrentUser, and the e-mail falls back from
    ''' SMTPAddress to Address. Phone numbers are set only on the RDO fallback path. All outputs
    ''' stay unchanged when neither source gives a user object.
    ''' </summary>
    Public Sub GetCurrentUser(ByRef strUserName As String, ByRef strUserEmail As String, Optional ByRef strPhone As String = "", Optional ByRef strMobile As String = "")
        Dim objCurrentUser As Object = Nothing
        Dim blnRdoUser As Boolean = False

        On Error Resume Next
        blnRdoUser = False
        objCurrentUser = RedemptionLoaded.SafeCurrentUser()

        Err.Clear()

        If objCurrentUser Is Nothing Then
            'Do it only if Outlook is connected to Exchange.
            On Error Resume Next
            blnRdoUser = True
            ' This does not start the session itself: if StartRdoSession has not run, the access
            ' fails under Resume Next and objCurrentUser stays Nothing.
            objCurrentUser = objRdoSession.CurrentUser
            Err.Clear()
        End If

        On Error Resume Next
        If Not objCurrentUser Is Nothing Then
            strUserName = fNZ(objCurrentUser.Name, VariantType.Char, False)
            strUserEmail = fNZ(objCurrentUser.SMTPAddress, VariantType.Char, False)
            If strUserEmail = "" Then
                strUserEmail = fNZ(objCurrentUser.Address, VariantType.Char, False)
            End If
            If blnRdoUser Then
                strPhone = fNZ(objCurrentUser.BusinessTelephoneNumber, VariantType.Char, False)
                strMobile = fNZ(objCurrentUser.MobileTelephoneNumber, VariantType.Char, False)
            Else
                ' The safe wrapper gets Cleanup before the generic release below; the RDO user
                ' object does not.
                objCurrentUser.Cleanup()
            End If
        End If
        Err.Clear()
        ReleaseCOMObject(objCurrentUser)
        objCurrentUser = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "GetCurrentUser", "")
    End Sub

    ''' <summary>
    ''' Uses the same SafeCurrentUser-then-RDO order as GetCurrentUser but returns only the address,
    ''' SMTP first and Address when SMTP is empty; an empty string means neither source gave a user.
    ''' </summary>
    Public Function GetCurrentUserEmail() As String
        Dim objCurrentUser As Object = Nothing
        Dim strUserEmail As String = ""
        Dim blnRdoUser As Boolean = False

        On Error Resume Next
        objCurrentUser = RedemptionLoaded.SafeCurrentUser()

        Err.Clear()
        If objCurrentUser Is Nothing Then
            'Do it only if Outlook is connected to Exchange.
            On Error Resume Next
            blnRdoUser = True
            objCurrentUser = objRdoSession.CurrentUser
            Err.Clear()
        End If

        On Error Resume Next
        If Not objCurrentUser Is Nothing Then
            strUserEmail = objCurrentUser.SmtpAddress
            If strUserEmail = "" Then
                strUserEmail = objCurrentUser.Address
            End If
            If Not blnRdoUser Then
                objCurrentUser.Cleanup()
            End If
        End If
        Err.Clear()

        ReleaseCOMObject(objCurrentUser)
        objCurrentUser = Nothing
        Return strUserEmail
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetCurrentUserEmail", "")
    End Function

    ''' <summary>
    ''' Gives the minutes between local time and UTC at this moment, so any daylight saving now in
    ''' effect is included; for example UTC+05:30 gives 330 and UTC-05:00 gives -300.
    ''' </summary>
    Public Function GetOffsetTimeUTCAndLocal() As Double
        On Error GoTo L0

        Dim ts As System.TimeSpan = TimeZoneInfo.Local.GetUtcOffset(Now())
        Return ts.TotalMinutes
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetOffsetTimeUTCAndLocal", "")
    End Function

    ''' <summary>
    ''' Rounds minutes/60 to two decimals and keeps the digits before the decimal separator. For
    ''' example, 330 gives 5.5 and returns 5, and 100 gives 1.67 and returns 1. A whole number of
    ''' hours has no separator in CStr, so it is converted as it stands.
    ''' </summary>
    Public Function GetHourPartFromHoursMinutesInteger(ByVal intMinutes As Double) As Integer
        On Error GoTo L0
        Dim i As Integer = 0
        Dim strHours As String
        Dim dbHours As Double
        Dim intIndexDec As Integer
        Dim strDecSep As String

        ' CStr of the Double follows the current culture, which is why the separator is read from
        ' CurrentCulture rather than assumed to be a dot.
        strDecSep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If strDecSep = "" Then strDecSep = "."
        dbHours = FormatNumber((intMinutes / 60), 2)
        intIndexDec = InStr(CStr(dbHours), strDecSep)
        If intIndexDec > 0 Then
            strHours = Left(CStr(dbHours), intIndexDec - 1)
        Else
            strHours = dbHours
        End If
        If strHours = "" Then strHours = 0
        i = CInt(strHours)
        Return i
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "CaseForm.GetHourPartFromHoursMinutesInteger", "")
    End Function

    ''' <summary>
    ''' Companion to GetHourPartFromHoursMinutesInteger that turns the fractional part of the
    ''' two-decimal hours value back into minutes. For example, 330 minutes gives 5.5, whose
    ''' fractional slice is worth 0.5, so 30 is returned. Likewise 100 minutes gives 1.67, and 0.67
    ''' × 60 = 40.2 is returned as 40.
    ''' </summary>
    Public Function GetMinutesPartFromHoursMinutesInteger(ByVal intMinutes As Double) As Integer
        On Error GoTo L0
        Dim i As Integer
        Dim strMinutes As String
        Dim intIndexDec As Integer
        Dim dbHours As Double
        Dim strDecSep As String

        strDecSep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If strDecSep = "" Then strDecSep = "."
        dbHours = FormatNumber((intMinutes / 60), 2)
        intIndexDec = InStr(CStr(dbHours), strDecSep)
        If intIndexDec > 0 Then
            ' The slice keeps the separator, for example ",5" under a comma culture, so the CDbl
            ' below reads it as a fraction in that same culture.
            strMinutes = Right(CStr(dbHours), Len(CStr(dbHours)) - intIndexDec + 1)
        Else
            strMinutes = "0"
        End If
        i = CInt(CDbl(strMinutes) * 60)

        Return i
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "CaseForm.GetMinutesPartFromHoursMinutesInteger", "")
    End Function

    ''' <summary>
    ''' Formats dtDate as "yyyy-MM-dd HH:mm:ss" text. With blnNow it uses dtDate's own time,
    ''' converted to UTC first unless blnConvertToUTC is False. Otherwise it writes a day boundary:
    ''' 00:00:00 for a start or 23:59:00 for an end when no shift applies. When a shift applies, the
    ''' boundary is moved by dbOffsetUTCLocalMinutes, and the date moves by a day when the shift
    ''' crosses midnight.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(ByVal dtDate As System.DateTime, ByVal blnStart As Boolean, Optional ByVal blnNow As Boolean = False, Optional ByVal blnConvertToUTC As Boolean = True) As Object
        Dim strNow As String
        Dim strMonth As String
        Dim strDay As String
        On Error GoTo L0

        If Not blnNow Then
            If Not blnConvertToUTC Or (dbOffsetUTCLocalMinutes = 0) Then
                If blnStart Then
                    strNow = "00:00:00"
                Else
                    strNow = "23:59:00"
                End If
            Else
                Dim intHourPart As Integer = 0
                Dim intMinutesPart As Integer = 0
                intHourPart = GetHourPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes))
                intMinutesPart = GetMinutesPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes))
                Dim strHour As String = ""
                Dim strMinutes As String = ""
                ' East of UTC, an offset of 120 gives hour 2 and minutes 0, so the start is 21:59
                ' on the previous day and the end is 21:59 on the same day. West of UTC, an offset
                ' of -300 gives hour 5, so the start is 05:00 on the same day and the end is 05:00
                ' on the next day.
                If blnStart Then
                    If dbOffsetUTCLocalMinutes > 0 Then
                        strHour = 23 - intHourPart
                        strMinutes = 59 - intMinutesPart
                        dtDate = dtDate.AddDays(-1)
                    Else
                        strHour = intHourPart
                        strMinutes = intMinutesPart
                    End If
                Else
                    If dbOffsetUTCLocalMinutes > 0 Then
                        strHour = 23 - intHourPart
                        strMinutes = 59 - intMinutesPart
                    Else
                        strHour = intHourPart
                        strMinutes = intMinutesPart
                        dtDate = dtDate.AddDays(1)
                    End If
                End If
                ' Pads to two digits so that 7 becomes 07; both strings hold the decimal text of
                ' Integers.
                If Len(strHour) = 1 Then strHour = "0" & strHour
                If Len(strMinutes) = 1 Then strMinutes = "0" & strMinutes
                strNow = strHour & ":" & strMinutes & ":00"
            End If
        Else
            ' ToUniversalTime treats a DateTime of Unspecified kind as local time, so this shift
            ' assumes dtDate is local.
            If blnConvertToUTC Then dtDate = dtDate.ToUniversalTime
            Dim strHour As String
            Dim strMinutes As String
            Dim strSeconds As String

            strHour = Hour(dtDate)
            If Len(strHour) = 1 Then strHour = "0" & strHour
            strMinutes = Minute(dtDate)
            If Len(strMinutes) = 1 Then strMinutes = "0" & strMinutes
            strSeconds = Second(dtDate)
            If Len(strSeconds) = 1 Then strSeconds = "0" & strSeconds
            strNow = strHour & ":" & strMinutes & ":" & strSeconds
        End If

        ' The date part is taken after any day shift or UTC conversion above, so it can differ
        ' from the date the caller passed in.
        strMonth = Month(dtDate)
        If Len(strMonth) = 1 Then strMonth = "0" & strMonth
        strDay = DateAndTime.Day(dtDate)
        If Len(strDay) = 1 Then strDay = "0" & strDay

        Return Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strNow
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetRedemptionFriendlyDate", "")
    End Function

    ''' <summary>
    ''' Same layout as GetRedemptionFriendlyDate but with no UTC handling, and seconds are always
    ''' written as 00; for example 9:05:42 on day 3 of month 3 gives "-03-03 09:05:00" after the
    ''' year.
    ''' </summary>
    Public Function GetRedemptionFriendlyDateTime(ByVal dtDate As System.DateTime) As Object
        Dim strNow As String
        Dim strHour As String
        Dim strMinutes As String
        Dim strMonth As String
        Dim strDay As String
        On Error GoTo L0

        strHour = Hour(dtDate)
        If Len(strHour) = 1 Then strHour = "0" & strHour
        strMinutes = Minute(dtDate)
        If Len(strMinutes) = 1 Then strMinutes = "0" & strMinutes
        strNow = strHour & ":" & strMinutes & ":00"

        strMonth = Month(dtDate)
        If Len(strMonth) = 1 Then strMonth = "0" & strMonth
        strDay = DateAndTime.Day(dtDate)
        If Len(strDay) = 1 Then strDay = "0" & strDay

        Return Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strNow
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetRedemptionFriendlyDateTime", "")

    End Function

    ''' <summary>
    ''' Calls Cleanup on the utility object before dropping the reference, so the next
    ''' funcStartRedemption builds a fresh one.
    ''' </summary>
    Public Sub subShutdownRedemption()
        If Not objRedemption Is Nothing Then
            objRedemption.Cleanup()
        End If
        objRedemption = Nothing
    End Sub

    ''' <summary>
    ''' Only drops the reference; the next StartRdoSession then creates and authorises a new session
    ''' and recomputes dbOffsetUTCLocalMinutes.
    ''' </summary>
    Public Sub subShutdownRdoSession()
        objRdoSession = Nothing
    End Sub

    ''' <summary>
    ''' Creates objRdoSession once and reuses it on later calls, returning True when a session
    ''' exists. In add-in mode the session is bound to ounCurrNameSpace's MAPI object; otherwise
    ''' logon is called. The UTC offset used by the date helpers is captured only at creation. An
    ''' error leaves the result False.
    ''' </summary>
    Public Function StartRdoSession() As Boolean
        On Error GoTo L0
        Dim blnReturnValue As Boolean = False

        ' The loader is recreated if it was cleared, so that new_RDOSession below has an object to
        ' call.
        If RedemptionLoaded Is Nothing Then
            RedemptionLoaded = New AMTWebEditNET.cAMTLibLoader
        End If
        If objRdoSession Is Nothing Then
            objRdoSession = RedemptionLoaded.new_RDOSession
            If Not objRdoSession Is Nothing Then
                objRdoSession.AuthKey = REDEMPTIONKEY
                If blnAddinMode Then
                    objRdoSession.MAPIOBJECT = ounCurrNameSpace.MAPIOBJECT
                Else
                    objRdoSession.logon()
                End If
                dbOffsetUTCLocalMinutes = GetOffsetTimeUTCAndLocal()
                blnReturnValue = True
            Else
                blnReturnValue = False
            End If
            Err.Clear()
        Else
            blnReturnValue = True
        End If
        Return blnReturnValue
        Exit Function
L0:
        ' This one COM error number is handled as the mismatched-setup case described in the
        ' message; the help page opens through ExecuteShell only when the user clicks OK, and all
        ' other non-zero errors are logged.
        If Err.Number = -2147220998 Then
            Dim intReturn As MsgBoxResult
            intReturn = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & _
                               "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "OLAP Statistics for Outlook")
            If intReturn = MsgBoxResult.Ok Then
                Dim strUrl As String = "https://www.vendor-support.example/kb/wrong-os-or-os-version-for-application-3-2/"
                ExecuteShell(strUrl)
            End If
        ElseIf Err.Number <> 0 Then
            subGlobalErrorHandler(Err, Erl, "Helper.StartRdoSession", "")
        End If
    End Function

    ''' <summary>
    ''' Lazily creates objRedemption from the loader's MAPIUtils and sets its AuthKey, returning
    ''' True whenever the object exists. Its handler matches StartRdoSession's, so the same error
    ''' number shows the same setup prompt.
    ''' </summary>
    Public Function funcStartRedemption() As Boolean
        On Error GoTo L0

        If RedemptionLoaded Is Nothing Then
            RedemptionLoaded = New AMTWebEditNET.cAMTLibLoader
        End If

        Dim blnReturnValue As Boolean = False

        If objRedemption Is Nothing Then
            objRedemption = RedemptionLoaded.MAPIUtils

            If Not objRedemption Is Nothing Then
                objRedemption.AuthKey = REDEMPTIONKEY

                'Let everyone know we were successful.
                blnReturnValue = True

            End If
        Else
            blnReturnValue = True
        End If
        Return blnReturnValue
        Exit Function
L0:
        If Err.Number = -2147220998 Then
            Dim intReturn As MsgBoxResult
            intReturn = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & _
                               "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "OLAP Statistics for Outlook")
            If intReturn = MsgBoxResult.Ok Then
                Dim strUrl As String = "https://www.vendor-support.example/kb/wrong-os-or-os-version-for-application-3-2/"
                ExecuteShell(strUrl)
            End If
        ElseIf Err.Number <> 0 Then
            subGlobalErrorHandler(Err, Erl, "Helper.StartRedemption", "")
        End If
    End Function

    ''' <summary>
    ''' Looks up the Outlook contact behind an address-list entry objCaller. A 48-character slice of
    ''' the caller's ID is tried as an item EntryID in the folder of each address list. That
    ''' folder's ID is the last 48 characters of the list ID, falling back to the whole ID, and
    ''' later the last 92 characters. Each GetItemFromID is tried with the folder's StoreID and then
    ''' without it, and a Find on Email1Address is the last resort.
    ''' </summary>
    Public Function fncGetContact(ByVal objCaller As Object) As ContactItem
        Dim objNewContact As Object = Nothing
        Dim objAddressLists As Object = Nothing
        Dim objFolder As MAPIFolder = Nothing
        Dim objReturn As ContactItem = Nothing
        Dim intCounter As Integer
        Dim strID As String
        Dim strFolderID As String
        Dim strEmail As String

        On Error GoTo L7
        'Get the owner as contact
        funcStartRedemption()
        objAddressLists = RedemptionLoaded.AddressLists
        ' For a 200-character caller ID, Right(…, 54) keeps characters 147 to 200 and Left(…, 48)
        ' then keeps characters 147 to 194.
        strID = Right(objCaller.ID, 54)
        strID = Left(strID, 48)
        ' With no address lists, control jumps straight to L5 and Nothing is returned.
        If objAddressLists.Count = 0 Then
            GoTo L5
        End If
        On Error Resume Next
        strEmail = objCaller.SMTPAddress
        ' Address is used when reading SMTPAddress raises an error or returns an empty value.
        If (Err.Number <> 0) Or (strEmail = "") Then
            strEmail = objCaller.Address
            Err.Clear()
        End If
        'Check also the shared contacts folder there is such
        For intCounter = 0 To objAddressLists.Count
            'Check existence of the user's contact into its default contacts folder
            On Error Resume Next
            objNewContact = objAddressLists.Item(intCounter)
            strFolderID = Right(objNewContact.ID, 48)

            objFolder = ounCurrNameSpace.GetFolderFromID(strFolderID)

            If objFolder Is Nothing Then
                objFolder = ounCurrNameSpace.GetFolderFromID(objNewContact.ID)
            End If
            If Not objFolder Is Nothing Then
                On Error Resume Next
                objReturn = ounCurrNameSpace.GetItemFromID(strID, objFolder.StoreID)
                Err.Clear()
                On Error GoTo L7
                If objReturn Is Nothing Then
                    On Error Resume Next
                    objReturn = ounCurrNameSpace.GetItemFromID(strID)
                    Err.Clear()
                End If
                On Error GoTo L7
                If Not objReturn Is Nothing Then
                    Exit For
                Else
                    ' Apostrophes in the address are doubled so they cannot end the quoted literal
                    ' of the restriction. A hit here does not leave the loop, so the 92-character
                    ' attempt below can still replace it.
                    objReturn = objFolder.Items.Find("[Email1Address] ='" & Replace(strEmail, "'", "''") & "'")
                End If
            End If
            ' This is the second attempt for the same list, using the last 92 characters of the
            ' list ID as the folder EntryID.
            strFolderID = Right(objNewContact.ID, 92)
            On Error Resume Next
            objFolder = ounCurrNameSpace.GetFolderFromID(strFolderID)
            Err.Clear()

            On Error GoTo L7
            If Not objFolder Is Nothing Then
                On Error Resume Next
                objReturn = ounCurrNameSpace.GetItemFromID(strID, objFolder.StoreID)
                Err.Clear()
                If objReturn Is Nothing Then
                    On Error Resume Next
                    objReturn = ounCurrNameSpace.GetItemFromID(strID)
                    Err.Clear()
                End If
                On Error GoTo L7
                If objReturn Is Nothing Then
                    ' Retry with a 140-character slice: take the last 146 characters and drop the
                    ' final 6. strID keeps this longer value for all remaining address lists.
                    strID = Right(objCaller.ID, 146)
                    strID = Left(strID, 140)

                    On Error Resume Next
                    objReturn = ounCurrNameSpace.GetItemFromID(strID, objFolder.StoreID)
                    Err.Clear()
                    If objReturn Is Nothing Then
                        On Error Resume Next
                        objReturn = ounCurrNameSpace.GetItemFromID(strID)
                        Err.Clear()
                    End If
                    If Not objReturn Is Nothing Then
                        Exit For
                    Else
                        objReturn = objFolder.Items.Find("[Email1Address] ='" & Replace(strEmail, "'", "''") & "'")

                    End If
                Else
                    ' Reached when objReturn is already set for this list, including by the Find
                    ' in the first attempt.
                    Exit For
                End If
            End If
        Next
L5:

        ReleaseCOMObject(objNewContact)
        objNewContact = Nothing
        ReleaseCOMObject(objAddressLists)
        objAddressLists = Nothing
        objFolder = Nothing
        Return objReturn
        Exit Function
L7:
        subGlobalErrorHandler(Err, Erl, "Redemption.fncGetContact", "")
        ' After logging, control resumes at L5, so the COM references are still released and
        ' whatever objReturn holds is returned.
        Resume L5
    End Function

    ''' <summary>
    ''' Cuts a display name at the first "(" and trims it, so "Name (Dept)" gives "Name"; text
    ''' without "(" comes back unchanged. The return type is not declared, so it is Object.
    ''' </summary>
    Public Function fncFullNameFromDisplayName(ByVal strDisplay As String)
        On Error Resume Next
        Dim intIndex As Integer = InStr(1, strDisplay, "(")
        If intIndex > 0 Then
            fncFullNameFromDisplayName = Trim(Left(strDisplay, intIndex - 1))
        Else
            fncFullNameFromDisplayName = strDisplay
        End If
        Err.Clear()
        Exit Function
    End Function

    ''' <summary>
    ''' Finds the address list whose ID equals strAddressBookID exactly and maps it to an Outlook
    ''' folder, using the last 48 characters of that ID as a folder EntryID and then the last 92.
    ''' The result is Nothing when no list matches or neither slice resolves. The early exit for
    ''' zero lists skips the releases below.
    ''' </summary>
    Public Function fncFindOutlookFolderFromABID(ByVal strAddressBookID As String) As MAPIFolder
        Dim objNewContact As Object = Nothing
        Dim objAddressLists As Object = Nothing
        Dim strID As String = ""
        Dim objReturn As MAPIFolder = Nothing
        Dim intCounter As Integer

        On Error GoTo L5
        funcStartRedemption()
        objAddressLists = RedemptionLoaded.AddressLists
        If objAddressLists.Count = 0 Then
            GoTo L4
        End If
        'Check also the shared contacts folder there is such
        For intCounter = 0 To objAddressLists.Count
            'Check existence of the user's contact into its default contacts folder
            On Error Resume Next
            objNewContact = objAddressLists.Item(intCounter)

            If objNewContact.ID = strAddressBookID Then
                strID = Right(objNewContact.ID, 48)
                objReturn = ounCurrNameSpace.GetFolderFromID(strID)
                If objReturn Is Nothing Then
                    strID = Right(objNewContact.ID, 92)
                    objReturn = ounCurrNameSpace.GetFolderFromID(strID)
                    If Not objReturn Is Nothing Then
                        Exit For
                    End If
                Else
                    Exit For
                End If
            End If
        Next
        ReleaseCOMObject(objNewContact)
        objNewContact = Nothing
        ReleaseCOMObject(objAddressLists)
        objAddressLists = Nothing

        Return objReturn
L4:
        Exit Function
L5:
        subGlobalErrorHandler(Err, Erl, "fncFindOutlookFolderFromABID", "")
        Resume L4
    End Function

    ''' <summary>
    ''' Wraps the contact in a SafeContactItem and collects its non-empty Email1 to Email3
    ''' addresses, each stored as both key and value. The key comparison is case-sensitive. If two
    ''' slots hold the same text, Add throws, the handler logs it, and the function ends through L0
    ''' with no Return, so the result is Nothing.
    ''' </summary>
    Public Function fncGetEmailsFromContact(ByVal objContact As ContactItem) As Dictionary(Of String, String)
        Dim objRedContact As Object = Nothing
        Dim colEmailAddresses As New Dictionary(Of String, String)

        On Error GoTo L1
        objRedContact = RedemptionLoaded.SafeContactItem
        objRedContact.AuthKey = REDEMPTIONKEY
        objRedContact.Item = objContact
        If objRedContact.Email1Address <> "" Then
            colEmailAddresses.Add(objRedContact.Email1Address, objRedContact.Email1Address)
        End If
        If objRedContact.Email2Address <> "" Then
            colEmailAddresses.Add(objRedContact.Email2Address, objRedContact.Email2Address)
        End If
        If objRedContact.Email3Address <> "" Then
            colEmailAddresses.Add(objRedContact.Email3Address, objRedContact.Email3Address)
        End If

        Return colEmailAddresses
L0:
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "Redemption.fncGetEmailsFromContact", "")
        Resume L0
    End Function

    ''' <summary>
    ''' Sends ouiCurrItem through a SafeMailItem and asks the utility object to DeliverNow when that
    ''' object can be started; otherwise the item is only displayed for the user.
    ''' ClickSendReceiveButtonInOutlook runs in both cases. Everything runs under Resume Next, so
    ''' failures are skipped rather than reported.
    ''' </summary>
    Public Function SendEmailDirectly(ByRef ouiCurrItem As Object) As Boolean
        Dim objMail As Object = Nothing

        On Error Resume Next
        objMail = RedemptionLoaded.SafeMailItem

        objMail.Item = ouiCurrItem
        If funcStartRedemption() Then
            With objMail
                .Item = ouiCurrItem
                .AuthKey = REDEMPTIONKEY
                .Send()
            End With
            objMail = Nothing

            objRedemption.DeliverNow()
        Else
            'Can't send the email via Redemption: Use antother method
            ouiCurrItem.Display()
        End If
        ClickSendReceiveButtonInOutlook()
        ReleaseCOMObject(objMail)
        objMail = Nothing
        Exit Function
L7:
        subGlobalErrorHandler(Err, Erl, "Redemption.SendEmailDirectly", "")
    End Function

    ''' <summary>
    ''' Wraps an Outlook item in the safe wrapper that fits its MessageClass, matched by substring
    ''' on the upper-cased class in the order written; unsupported or unreadable classes give
    ''' Nothing. For example, IPM.Schedule.Meeting.Request contains none of the earlier patterns,
    ''' not even IPM.MEETING, so it reaches the IPM.SCHEDULE branch and gets a SafeMeetingItem.
    ''' </summary>
    Public Function GetSafeObject(ByRef ouiOutlookItem As Object) As Object
        Dim objSafeItem As Object = Nothing
        Dim strObj As String = ""

        On Error GoTo L1
        If Not ouiOutlookItem Is Nothing Then
            'Determine the kind of object
            On Error Resume Next
            strObj = UCase(ouiOutlookItem.MessageClass)
            Err.Clear()

            ' Because this is a substring test, a derived class such as IPM.NOTE.CUSTOM also gets
            ' a mail wrapper, and since this test comes first it takes precedence over later
            ' branches.
            If InStr(strObj, "IPM.NOTE") > 0 Then
                objSafeItem = RedemptionLoaded.SafeMailItem
            ElseIf InStr(strObj, "IPM.POST") > 0 Then
                objSafeItem = RedemptionLoaded.SafePostItem
            ElseIf (InStr(strObj, "IPM.APPOINTMENT") > 0) Or (InStr(strObj, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0) Then
                objSafeItem = RedemptionLoaded.SafeAppointmentItem
                'Check for specific meeting message class
            ElseIf InStr(strObj, "IPM.MEETING") > 0 Then
                objSafeItem = RedemptionLoaded.SafeMeetingItem
            ElseIf InStr(strObj, "IPM.TASK") > 0 Then
                objSafeItem = RedemptionLoaded.SafeTaskItem
            ElseIf InStr(strObj, "IPM.SCHEDULE") > 0 Then
                objSafeItem = RedemptionLoaded.SafeMeetingItem
            ElseIf InStr(strObj, "IPM.ACTIVITY") > 0 Then
                objSafeItem = RedemptionLoaded.SafeJournalItem
            ElseIf InStr(strObj, "IPM.CONTACT") > 0 Then
                objSafeItem = RedemptionLoaded.SafeContactItem

            Else
                'Not a supported kind
                objSafeItem = Nothing
            End If
            If Not objSafeItem Is Nothing Then
                objSafeItem.AuthKey = REDEMPTIONKEY
                objSafeItem.Item = ouiOutlookItem
            End If
        End If

        Return objSafeItem
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "Redemption.GetSafeObject", "")
    End Function

    ''' <summary>
    ''' Prefers HTMLBody and falls back to Body when that is empty or unreadable; a Nothing wrapper
    ''' gives an empty string.
    ''' </summary>
    Public Function GetSafeBody(ByVal objSafeItem As Object) As String
        On Error GoTo L1
        Dim strValue As String = ""

        If Not objSafeItem Is Nothing Then
            On Error Resume Next
            strValue = objSafeItem.HTMLBody
            Err.Clear()
            If strValue = "" Then
                'Return the plain body
                On Error Resume Next
                strValue = objSafeItem.Body
                Err.Clear()
            End If
        End If
        Return strValue
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "getSafeBody", "")
    End Function

    ''' <summary>
    ''' Builds its own wrapper with GetSafeObject, reads the body (HTML first unless blnPlainBody is
    ''' set, then plain) and releases the wrapper; an unsupported item gives an empty string.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItem(ByVal ouiOutlookItem As Object, Optional ByVal blnPlainBody As Boolean = False) As String
        On Error Resume Next
        Dim strValue As String = ""
        Dim objSafeItem As Object

        objSafeItem = GetSafeObject(ouiOutlookItem)
        If Not objSafeItem Is Nothing Then
            If blnPlainBody = False Then
                On Error Resume Next
                strValue = objSafeItem.HTMLBody
                If strValue = "" Then
                    On Error Resume Next
                    strValue = objSafeItem.Body
                End If
            Else
                On Error Resume Next
                strValue = objSafeItem.Body
            End If
        End If
        Err.Clear()

        ReleaseCOMObject(objSafeItem)
        objSafeItem = Nothing

        Err.Clear()

        Return strValue
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetSafeBodyFromOutlookItem", "")
    End Function

    ''' <summary>
    ''' Reads one named field from a safe wrapper into strValue. True means only that the name is
    ''' one of the listed fields, not that the read worked. A failing read under Resume Next leaves
    ''' strValue as the caller passed it. Unknown names return False with strValue set to an empty
    ''' string.
    ''' </summary>
    Public Function GetSafeFieldValue(ByVal objSafeItem As Object, ByVal strFieldName As String, ByRef strValue As Object) As Boolean
        On Error GoTo L44
        ' This replaces the L44 handler, so from here on errors are skipped and
        ' subGlobalErrorHandler is never reached.
        On Error Resume Next
        Dim blnReturn As Boolean = False

        Select Case strFieldName
            Case "ReceivedByName", "SenderEmailAddress", "SenderName", "To", "SentOnBehalfOfName", "ReceivedOnBehalfOfName", "ReplyRecipientNames", "BCC", "CC", "Recipients"
                'Core fields
                blnReturn = True
                Select Case strFieldName
                    Case "ReceivedByName"
                        strValue = objSafeItem.ReceivedByName
                    Case "SenderEmailAddress"
                        ' strValue is set only when Sender is not Nothing; otherwise it keeps the
                        ' caller's value.
                        If Not objSafeItem.Sender Is Nothing Then
                            strValue = objSafeItem.Sender.SMTPAddress
                        End If
                    Case "SenderName"
                        strValue = objSafeItem.SenderName
                    Case "To"
                        strValue = objSafeItem.To
                    Case "SentOnBehalfOfName"
                        strValue = objSafeItem.SentOnBehalfOfName
                    Case "ReceivedOnBehalfOfName"
                        strValue = objSafeItem.ReceivedOnBehalfOfName
                    Case "Recipients"
                        ' Recipients counts as a known field but always yields an empty string.
                        strValue = ""
                    Case "ReplyRecipientNames"
                        strValue = objSafeItem.ReplyRecipientNames
                    Case "BCC"
                        strValue = objSafeItem.BCC
                    Case "CC"
                        strValue = objSafeItem.cc
                End Select

            Case "OptionalAttendees", "Organizer", "RequiredAttendees", "Resources", "NetMeetingOrganizerAlias"
                blnReturn = True
                Select Case strFieldName
                    Case "OptionalAttendees"
                        strValue = objSafeItem.OptionalAttendees
                    Case "Organizer"
                        strValue = objSafeItem.Organizer
                    Case "RequiredAttendees"
                        strValue = objSafeItem.RequiredAttendees
                    Case "Resources"
                        strValue = objSafeItem.Resources
                    Case "NetMeetingOrganizerAlias"
                        strValue = objSafeItem.NetMeetingOrganizerAlias
                End Select

            Case "ContactNames", "Delegator", "Owner", "StatusOnCompletionRecipients", "StatusUpdateRecipients"
                'Core fields
                blnReturn = True
                Select Case strFieldName
                    Case "ContactNames"
                        strValue = objSafeItem.ContactNames
                    Case "Delegator"
                        strValue = objSafeItem.Delegator
                    Case "Owner"
                        strValue = objSafeItem.Owner
                    Case "StatusOnCompletionRecipients"
                        strValue = objSafeItem.StatusOnCompletionRecipients
                    Case "StatusUpdateRecipients"
                        strValue = objSafeItem.StatusUpdateRecipients
                End Select

            Case "Email1Address", "Email1AddressType", "Email1DisplayName", "Email1EntryID", "Email2Address", "Email2AddressType", "Email2DisplayName", "Email2EntryID", "Email3Address", "Email3AddressType", "Email3DisplayName", "Email3EntryID", "IMAddress", "ReferredBy"
                'Contact Fields
                'Core fields
                blnReturn = True
                Select Case strFieldName
                    Case "Email1Address"
                        strValue = objSafeItem.Email1Address
                    Case "Email1AddressType"
                        strValue = objSafeItem.Email1AddressType
                    Case "Email1DisplayName"
                        strValue = objSafeItem.Email1DisplayName
                    Case "Email1EntryID"
                        strValue = objSafeItem.Email1EntryID
                    Case "Email2Address"
                        strValue = objSafeItem.Email2Address
                    Case "Email2AddressType"
                        strValue = objSafeItem.Email2AddressType
                    Case "Email2DisplayName"
                        strValue = objSafeItem.Email2DisplayName
                    Case "Email2EntryID"
                        strValue = objSafeItem.Email2EntryID
                    Case "Email3Address"
                        strValue = objSafeItem.Email3Address
                    Case "Email3AddressType"
                        strValue = objSafeItem.Email3AddressType
                    Case "Email3DisplayName"
                        strValue = objSafeItem.Email3DisplayName
                    Case "Email3EntryID"
                        strValue = objSafeItem.Email3EntryID
                    Case "IMAddress"
                        strValue = objSafeItem.IMAddress
                    Case "ReferredBy"
                        strValue = objSafeItem.ReferredBy
                End Select
            Case "HTMLBody", "Body"
                blnReturn = True
                Select Case strFieldName
                    Case "Body"
                        strValue = objSafeItem.Body
                    Case "HTMLBody"
                        strValue = objSafeItem.HTMLBody
                End Select

            Case Else
                'Handle unknown field values
                strValue = ""

        End Select
        Err.Clear()
        Return blnReturn
        Exit Function
L44:
        subGlobalErrorHandler(Err, Erl, "AMTLib.GetSafeFieldValue", "")
    End Function

    ''' <summary>
    ''' Writes strValue into the named property strFieldName in the sGUID property set.
    ''' GetIDsFromNames gives the property ID for this item and HrsetOneProp stores the value.
    ''' Nothing is written when the utility object cannot be started, and the HrsetOneProp result is
    ''' not inspected.
    ''' </summary>
    Public Sub SetFieldValueToItem(ByVal ouiItem As Object, ByVal strFieldName As String, ByVal strValue As String)
        On Error GoTo L0
        Dim lngIDUserProperty As Long
        Dim objReturn As Object = Nothing

        If objRedemption Is Nothing Then
            funcStartRedemption()
        End If
        If Not objRedemption Is Nothing Then
            lngIDUserProperty = objRedemption.GetIDsFromNames(ouiItem, sGUID, strFieldName)
            objReturn = objRedemption.HrsetOneProp(ouiItem, lngIDUserProperty, strValue, True)
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "AMTLib.SetFieldValueToItem", "")
    End Sub

    ''' <summary>
    ''' Saves the Outlook message and sends it through a SafeMailItem. objOutlookMsg is ByRef and
    ''' set to Nothing, so the caller's variable is cleared. With blnDeliverNow, DeliverNow is
    ''' requested when the utility object starts, and the Send/Receive click runs either way. Errors
    ''' are skipped under Resume Next.
    ''' </summary>
    Public Sub SendAutoEmail(ByRef objOutlookMsg As Object, Optional ByVal blnDeliverNow As Boolean = False)
        Dim objMail As Object = Nothing
        On Error GoTo L0
        On Error Resume Next
        objOutlookMsg.save()
        objMail = RedemptionLoaded.SafeMailItem
        objMail.Item = objOutlookMsg
        With objMail
            .AuthKey = REDEMPTIONKEY
            .Send()
        End With
        ReleaseCOMObject(objMail)
        objMail = Nothing
        objOutlookMsg = Nothing
        If blnDeliverNow Then
            If funcStartRedemption() Then objRedemption.DeliverNow()
            ClickSendReceiveButtonInOutlook()
        End If
        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Redemption.SendAutoEmail", "")
    End Sub

    ''' <summary>
    ''' Joins the addresses of every entry in Recipients with ";", not only the CC entries, and
    ''' strips apostrophes from the result. For example, two recipients with addresses A and B give
    ''' "A;B". Recipients whose address comes back empty are skipped.
    ''' </summary>
    Public Function GetCCEmailAddresses(ByVal ouiMail As Object) As String
        On Error GoTo L1
        Dim objSafeItem As Object = Nothing
        Dim objAdd As Object = Nothing
        Dim strCC As String = ""
        Dim strEmail As String = ""

        objSafeItem = GetSafeObject(ouiMail)

        On Error Resume Next
        For Each objAdd In objSafeItem.Recipients
            strEmail = GetEmailAddressFromSafeSender(objAdd)
            If strEmail <> "" Then
                If strCC <> "" Then
                    strCC = strCC & ";" & strEmail
                Else
                    strCC = strEmail
                End If
            End If
        Next
        Err.Clear()

        ReleaseCOMObject(objSafeItem)
        objSafeItem = Nothing
        ReleaseCOMObject(objAdd)
        objAdd = Nothing

        Return Replace(strCC, "'", "")
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "AMTLib.GetCCEmailAddresses", "")
    End Function

    ''' <summary>
    ''' Returns the trimmed To text when it is not empty; otherwise it returns the first recipient's
    ''' SMTP address. Apostrophes are removed in either case.
    ''' </summary>
    Public Function GetToSMTPAddress(ByVal objSafeItem As Object) As String
        Dim strTo As String = ""
        Dim objMail As Object = Nothing

        On Error Resume Next
        strTo = Trim(objSafeItem.To)
        If strTo = "" Then
            On Error Resume Next
            ' Recipients is 1-based; with no recipients this call fails under Resume Next and
            ' objMail stays Nothing.
            objMail = objSafeItem.Recipients.Item(1)
            Err.Clear()
            If Not objMail Is Nothing Then
                strTo = objMail.AddressEntry.SMTPAddress
            End If
        End If
        ReleaseCOMObject(objMail)
        objMail = Nothing
        Return Replace(strTo, "'", "")
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "GetToSMTPAddress", "")
    End Function

    ''' <summary>
    ''' Returns the AddressEntry of recipient 1, or Nothing when the item has no recipients or the
    ''' read fails.
    ''' </summary>
    Public Function GetSafeAddressEntryFromFirstRecipient(ByVal objSafeItem As Object) As Object
        On Error GoTo L0
        Dim objAddressEntry As Object = Nothing

        On Error Resume Next
        objAddressEntry = objSafeItem.Recipients.Item(1).AddressEntry
        Err.Clear()
        GetSafeAddressEntryFromFirstRecipient = objAddressEntry
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "AMTLib.GetSafeAddressEntryFromFirstRecipient", "")
    End Function

    ''' <summary>
    ''' ouiEmail itself is not changed; the function returns the first recipient's address. It uses
    ''' SmtpAddress when that contains "@" and Address otherwise. When nothing is found, the String
    ''' result is left at Nothing.
    ''' </summary>
    Public Function SetFirstRecipientAsToFieldOfReplyEmail(ByRef ouiEmail As Object) As String
        Dim objSafeItem As Object = Nothing
        Dim objRDOAddressEntry As Object = Nothing
        Dim strEmail As String = ""

        On Error Resume Next
        objSafeItem = GetSafeObject(ouiEmail)
        Err.Clear()
        If Not objSafeItem Is Nothing Then
            On Error Resume Next
            objRDOAddressEntry = GetSafeAddressEntryFromFirstRecipient(objSafeItem)
            Err.Clear()
            If Not objRDOAddressEntry Is Nothing Then
                On Error Resume Next
                strEmail = objRDOAddressEntry.SmtpAddress
                ' An SmtpAddress value without "@" is not taken as an address, so Address replaces
                ' it.
                If InStr(strEmail, "@") = 0 Then
                    strEmail = objRDOAddressEntry.Address
                End If
                If strEmail = "" Then
                    strEmail = objRDOAddressEntry.Address
                End If
                If strEmail <> "" Then
                    SetFirstRecipientAsToFieldOfReplyEmail = strEmail
                End If
            End If
            ReleaseCOMObject(objRDOAddressEntry)
            objRDOAddressEntry = Nothing
        End If
        ReleaseCOMObject(objSafeItem)
        objSafeItem = Nothing
    End Function

    ''' <summary>
    ''' Returns the sender's name, or with blnRecipient the names of all recipients joined by ";",
    ''' each produced by GetNameFromSafeSender; apostrophes are removed from the result.
    ''' </summary>
    Public Function GetSenderNameFromMailItem(ByVal ouiMail As Object, Optional ByVal blnRecipient As Boolean = False) As String
        On Error GoTo L1

        Dim objSafeItem As Object = Nothing
        Dim objReturn As Object = Nothing
        Dim strNames As String = ""

        'Get the safe email of the olbject provided...
        objSafeItem = GetSafeObject(ouiMail)
        On Error Resume Next
        If Not blnRecipient Then
            objReturn = objSafeItem.Sender
            strNames = GetNameFromSafeSender(objReturn)
        Else
            Dim strNewName As String
            For Each objReturn In objSafeItem.Recipients
                strNewName = GetNameFromSafeSender(objReturn)
                If strNewName <> "" Then
                    If strNames <> "" Then
                        strNames = strNames & ";" & strNewName
                    Else
                        strNames = strNewName
                    End If

                End If
            Next
        End If

        Err.Clear()
        ReleaseCOMObject(objSafeItem)
        objSafeItem = Nothing
        ReleaseCOMObject(objReturn)
        objReturn = Nothing
        Return Replace(strNames, "'", "")
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "EmailManager.GetSenderNameFromMailItem", "")
    End Function

    ''' <summary>
    ''' Returns Name when it is not empty; otherwise SmtpAddress, then Address. When that fallback
    ''' value has no "@", it is replaced by the Fields lookup. A non-empty Name is returned as it
    ''' is, even without "@".
    ''' </summary>
    Public Function GetNameFromSafeSender(ByVal objSafeSender As Object) As String
        Dim strName As String = ""

        On Error GoTo L1
        If Not objSafeSender Is Nothing Then
            strName = objSafeSender.Name
            If strName = "" Then
                On Error Resume Next
                strName = objSafeSender.SmtpAddress
                Err.Clear()
                If strName = "" Then
                    On Error Resume Next
                    strName = objSafeSender.Address
                    Err.Clear()
                End If
                If strName <> "" Then
                    If InStr(1, strName, "@") = 0 Then
                        strName = objSafeSender.Fields(972947486) 'PR_EMAIL_ADDRESS
                    End If
                End If

            End If
        End If
        Return strName

        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "EmailManager.GetSenderNameFromMailItem", "")
    End Function

    ''' <summary>
    ''' Works like GetNameFromSafeSender without the Name step: SmtpAddress, then Address, and the
    ''' Fields lookup whenever the result has no "@", including when both reads come back empty.
    ''' </summary>
    Public Function GetEmailAddressFromSafeSender(ByVal objSafeSender As Object) As String
        Dim strName As String = ""

        On Error GoTo L1
        If Not objSafeSender Is Nothing Then
            On Error Resume Next
            strName = objSafeSender.SmtpAddress
            Err.Clear()
            If strName = "" Then
                On Error Resume Next
                strName = objSafeSender.Address
                Err.Clear()
            End If

            If InStr(1, strName, "@") = 0 Then
                strName = objSafeSender.Fields(972947486)
            End If

        End If
        Return strName

        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "EmailManager.GetEmailAddressFromSafeSender", "")
    End Function

    ''' <summary>
    ''' Returns True when the item has at most one recipient, or when the first recipient matches
    ''' strCurrentUserName by name or strCurrentUserEmail by address, both ignoring case. For
    ''' example, three recipients whose first has another name but the current user's address still
    ''' give True; another name and another address give False. An item that GetSafeObject cannot
    ''' wrap also gives True.
    ''' </summary>
    Public Function IsFirstUser(ByVal Item As Object) As Boolean
        On Error GoTo L1

        Dim objMail As Object = Nothing
        Dim objSenderRecipient As Object = Nothing
        Dim strSender As String = ""
        Dim strEmail As String = ""

        On Error Resume Next
        objMail = GetSafeObject(Item)
        Err.Clear()
        Dim blnFirst As Boolean = True
        Dim counter As Integer = 0
        If Not objMail Is Nothing Then
            ' Every recipient is counted, but the name and address are taken from the first one
            ' only.
            For Each objSenderRecipient In objMail.Recipients
                counter = counter + 1
                If counter = 1 Then
                    strSender = GetNameFromSafeSender(objSenderRecipient)
                    strEmail = GetEmailAddressFromSafeSender(objSenderRecipient)
                End If
            Next
            If counter > 1 Then
                If LCase(strSender) <> LCase(strCurrentUserName) Then
                    blnFirst = False
                End If
                If Not blnFirst Then
                    blnFirst = True
                    If LCase(strEmail) <> LCase(strCurrentUserEmail) Then
                        blnFirst = False
                    End If
                End If
            End If
        End If
        ReleaseCOMObject(objSenderRecipient)
        ReleaseCOMObject(objMail)
        objMail = Nothing
        Return blnFirst
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "TrackingFolder.IsFirstUser", "")
    End Function

    ''' <summary>
    ''' Returns the sender's address through a SafeMailItem: SmtpAddress, then Address, then the
    ''' Fields lookup when the value has no "@". An empty string comes back when the utility object
    ''' cannot be started or the item has no sender.
    ''' </summary>
    Public Function GetEmailAddressFromMailItem(ByVal ouiEmail As Object) As String
        Dim objReturn As Object = Nothing
        Dim objSafeItem As Object = Nothing
        Dim strAddress As String = ""

        On Error GoTo L1
        'Get the safe email of the olbject provided...
        If funcStartRedemption() Then
            objSafeItem = RedemptionLoaded.SafeMailItem
            objSafeItem.AuthKey = REDEMPTIONKEY
            objSafeItem.Item = ouiEmail
            objReturn = objSafeItem.Sender
        End If
        If Not objReturn Is Nothing Then
            On Error Resume Next
            strAddress = objReturn.SmtpAddress
            Err.Clear()
            If strAddress = "" Then
                'If the message is in the Outbox, then this call may fail.
                On Error Resume Next
                strAddress = objReturn.Address
                Err.Clear()
            End If

            If InStr(1, strAddress, "@") = 0 Then
                strAddress = objReturn.Fields(972947486)
            End If
        End If
        ReleaseCOMObject(objReturn)
        objReturn = Nothing
        ReleaseCOMObject(objSafeItem)
        objSafeItem = Nothing
        Return strAddress

        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "EmailManager.GetEmailAddressFromMailItem", "")
    End Function

    ''' <summary>
    ''' Builds a DASL property reference for a user field. The Outlook field type picks a MAPI type
    ''' code, which is ORed into the ID that GetIDsFromNames returns for strOutlookFieldName in the
    ''' sGUID set. The hex result is then appended to the MAPI proptag schema prefix. For example,
    ''' type 0 picks PT_STRING, which is 30 or hex 1E. Types 3, 7 and 12 all map to PT_DOUBLE.
    ''' </summary>
    Public Function GetDASLTag(ByVal objSafeItem As Object, ByVal intOutlookFieldType As Long, ByVal strOutlookFieldName As String) As String
        On Error GoTo L1

        Dim lngTypeMask As Long

        Select Case intOutlookFieldType
            Case 14
                lngTypeMask = PT_CURRENCY
            Case 5
                lngTypeMask = PT_SYSTIME
            Case 7
                lngTypeMask = PT_DOUBLE
            Case 0, 1, 11, 18
                lngTypeMask = PT_STRING
            Case 3
                lngTypeMask = PT_DOUBLE
            Case 6
                lngTypeMask = PT_BOOLEAN
            Case 12
                lngTypeMask = PT_DOUBLE
            Case 20
                lngTypeMask = PT_LONG
            Case Else
                ' An unlisted type shows its number in a message box and leaves the mask at 0, so
                ' the ID is used without a type part.
                MsgBox("Field type=" & intOutlookFieldType)
        End Select
        Return "http://schemas.microsoft.com/mapi/proptag/0x" & Hex(objSafeItem.GetIDsFromNames(sGUID, strOutlookFieldName) Or lngTypeMask)
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "AMTLib.GetDASLTag", "")
    End Function
End Module
End Namespace
