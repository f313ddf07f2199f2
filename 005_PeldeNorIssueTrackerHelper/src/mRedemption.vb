' Wraps the Redemption library so the add-in can work with Outlook items through RDO and MAPIUtils
' objects instead of the Outlook object model alone. A module-wide RDO session (objRdoSession) and
' MAPIUtils object (objRedemption) are created lazily by StartRdoSession and funcStartRedemption
' and reused until a shutdown routine clears them. Messages found by entry and store ID are
' deleted, sent or displayed; names are resolved against the address book; named user properties
' are read and written; bodies and sender details are pulled through Safe* wrappers; and store
' folders are enumerated for tracking settings. Individual COM failures are mostly absorbed with
' On Error Resume Next and become a False, empty or Nothing result. Unexpected errors go to
' subGlobalErrorHandler together with the numbered line from Erl.
Imports Microsoft.Office.Interop.Outlook

Public Module mRedemption
    ''' <summary>
    ''' Every Redemption object in this module is created through this loader: RDO sessions,
    ''' MAPIUtils and the Safe* wrappers. StartRdoSession and funcStartRedemption recreate it if
    ''' something has set it to Nothing.
    ''' </summary>
    Public RedemptionLoaded As New cAMTLibLoader
    Public Bit64App As Boolean = False
    ''' <summary>
    ''' This value is assigned to AuthKey on every RDO session, MAPIUtils object and Safe* wrapper
    ''' this module creates, and it is always set before the object is used.
    ''' </summary>
    Public Const REDEMPTIONKEY = "<REDEMPTION_AUTH_KEY>"

    ''' <summary>
    ''' This is the shared RDO session, built on demand by StartRdoSession and dropped by
    ''' subShutdownRdoSession. Several functions below use it without starting it first:
    ''' GetTITDraftFolderRDO, PickExchangeMailboxUser, GetOutlookCurrentUser, funcFolderFromPathRDO,
    ''' MoveToDraftAndBackToOpenFolderRDO and the two MSG-file openers. They depend on an earlier
    ''' StartRdoSession call.
    ''' </summary>
    Public objRdoSession As Object = Nothing
    ''' <summary>
    ''' This is the shared MAPIUtils object from funcStartRedemption. GetMailboxNameOREmail shuts it
    ''' down at the end of every call, so the next user of objRedemption has to start it again.
    ''' </summary>
    Public objRedemption As Object = Nothing
    ''' <summary>
    ''' GetOutlookCurrentUser fills this cache once. It skips the lookup whenever the name is
    ''' already non-empty, so a name read once is kept for the life of the process.
    ''' </summary>
    Public OutlookCurrentUserName, OutlookCurrentUserEmail As String

    ''' <summary>
    ''' Deletes an Outlook item through its RDO counterpart and returns True only when the RDO
    ''' Delete raised no error. The entry ID and the parent folder's store ID are read with errors
    ''' ignored. An item whose parent can't be read is looked up by entry ID alone, and an item
    ''' without an entry ID is never looked up, so the result is False. If the session can't start,
    ''' the function exits with the default False.
    ''' </summary>
    Public Function DeleteItemFromOutlookPermanently(ouiOutlookItem As Object) As Boolean
10:     On Error GoTo L1
20:     Dim blnDone As Boolean = False
30:     Dim rdoItem As Object = Nothing
        ' Both IDs start empty so that a failed property read leaves them empty, and the branches
        ' below then skip or shorten the lookup instead of passing stale text.
        Dim strStoreID As String
        Dim strEntryID As String

        ' Step 1 - get the RDO session

40:     If Not StartRdoSession() Then Exit Function

        ' Step 2 - get the RDO object for the Outlook item

        ' Step 2.1 - capture the Store ID
50:     strStoreID = ""
60:     strEntryID = ""
70:     On Error Resume Next
80:     strEntryID = ouiOutlookItem.EntryID
90:     strStoreID = ouiOutlookItem.Parent.StoreID
100:    Err.Clear()

        ' Step 2.2 - create the RDO object for the Outlook item
110:    On Error Resume Next
120:    If strEntryID <> "" Then
130:        If strStoreID <> "" Then
140:            rdoItem = objRdoSession.GetMessageFromID(strEntryID, strStoreID)
150:        Else
160:            rdoItem = objRdoSession.GetMessageFromID(strEntryID)
170:        End If
180:    End If

        ' Step 3 - delete the item
190:    If rdoItem IsNot Nothing Then
200:        On Error Resume Next
210:        rdoItem.Delete()
220:        If Err.Number = 0 Then
230:            blnDone = True
240:        End If
250:        Err.Clear()
260:    End If

        ' ReleaseCOM returns early without touching the variable when intOutlookVersion is 0,
        ' which is why the variable is also set to Nothing explicitly afterwards.
        ReleaseCOM(rdoItem)
270:    rdoItem = Nothing
280:    Return blnDone
290:    Exit Function
' Only errors raised while On Error GoTo L1 is still in force reach this handler, that is the
' session start and setup before the first Resume Next; the function then returns False after
' logging.
L1:
300:    subGlobalErrorHandler(Err, Erl, "Redemption.DeleteItemFromOutlookPermanently", "")
    End Function
    ''' <summary>
    ''' Performs the same delete for a caller that already holds the RDO message, so no session or
    ''' ID lookup is needed. When intOutlookVersion is non-zero, ReleaseCOM releases the runtime
    ''' wrapper that the caller's variable also refers to, so the caller should not use the object
    ''' afterwards.
    ''' </summary>
    Public Function DeleteItemFromOutlookPermanentlyRDO(rdoEmail As Object) As Boolean
10:     On Error GoTo L1
20:     Dim blnDone As Boolean = False

        ' Step 3 - delete the item
190:    If rdoEmail IsNot Nothing Then
200:        On Error Resume Next
210:        rdoEmail.Delete()
220:        If Err.Number = 0 Then
230:            blnDone = True
240:        End If
250:        Err.Clear()
260:    End If

        ReleaseCOM(rdoEmail)
270:    rdoEmail = Nothing
280:    Return blnDone
290:    Exit Function
L1:
300:    subGlobalErrorHandler(Err, Erl, "Redemption.DeleteItemFromOutlookPermanently", "")
    End Function
    ''' <summary>
    ''' Reopens a saved outgoing message by entry ID, and by store ID when one is given. It applies
    ''' the team's sender-on-behalf rule through subAssignCommonEmailAddressRDO and then sends the
    ''' message with RDO. The result is False when the message can't be found, or when Send raises
    ''' the single error code tested below. Any other Send error is swallowed by Resume Next, and
    ''' the result is still True.
    ''' </summary>
    Public Function SendOutgoingMailRDO(strMailEntryID As String, strMailStoreID As String) As Boolean
10:     On Error GoTo L2
20:     Dim rdoMail As Object = Nothing
30:     Dim blnOne As Boolean = False

        ' Step 1 - get the RDO session
40:     If Not StartRdoSession() Then Exit Function

        ' Step 2 - get the RDO object
50:     On Error Resume Next
60:     If strMailStoreID <> "" Then
70:         rdoMail = objRdoSession.GetMessageFromID(strMailEntryID, strMailStoreID)
80:     Else
90:         rdoMail = objRdoSession.GetMessageFromID(strMailEntryID)
100:    End If
110:    Err.Clear()
        'Step 3 - send the message
120:    On Error GoTo L2
130:    If rdoMail IsNot Nothing Then
140:        subAssignCommonEmailAddressRDO(rdoMail)
150:        On Error Resume Next
160:        rdoMail.Send()
170:        If Err.Number = -2147467259 Then
180:            Err.Clear()
190:            Exit Function
200:        End If

210:        blnOne = True
220:    End If

230:    rdoMail = Nothing
240:    Return blnOne
250:    Exit Function
L2:
260:    subGlobalErrorHandler(Err, Erl, "Redemption.SendOutgoingMailRDO", "")
    End Function
    ''' <summary>
    ''' Sets who the message is sent on behalf of, driven by
    ''' objTeamSettings.intAccountOutgoingMails: mode 1 uses the configured common account, mode 2
    ''' uses strFrom, and any other mode leaves the message alone. The chosen value is first
    ''' resolved to an address-book entry, which is assigned as an object when found. Otherwise a
    ''' value containing '@' goes to SentOnBehalfOfEmailAddress and anything else to
    ''' SentOnBehalfOfName. For example, mode 2 with an unresolved strFrom of 'Help Desk' sets
    ''' SentOnBehalfOfName. Mode 1 with an empty common account changes nothing.
    ''' </summary>
    Public Function subAssignCommonEmailAddressRDO(ByRef ouiNewMail As Object, Optional strFrom As String = "") As String

10:     Dim strSentOnBehalveOF As String = ""
20:     Dim strSentOnBehalveOFEmail As String = ""

        'Global option check
30:     Dim intCount As Integer = 0
40:     Dim objExcUser As Object = Nothing
50:     On Error GoTo L0

60:     If objTeamSettings.intAccountOutgoingMails = 1 Then

70:         If objTeamSettings.strCommonAccount <> "" Then
80:             strSentOnBehalveOF = objTeamSettings.strCommonAccount
90:         End If

100:    ElseIf objTeamSettings.intAccountOutgoingMails = 2 Then

110:        strSentOnBehalveOF = strFrom
120:    Else
130:        strSentOnBehalveOF = ""
140:    End If

150:    If strSentOnBehalveOF <> "" Then
160:        objExcUser = getRDOAddressEntryOfThisUser(strSentOnBehalveOF)
170:    End If

180:    If objExcUser IsNot Nothing Then

190:        With ouiNewMail
200:            .SentOnBehalfOf = objExcUser
210:        End With

        Else

220:        If strSentOnBehalveOF <> "" Then
230:            With ouiNewMail

240:                If InStr(strSentOnBehalveOF, "@") > 0 Then
250:                    .SentOnBehalfOfEmailAddress = strSentOnBehalveOF
260:                Else
270:                    .SentOnBehalfOfName = strSentOnBehalveOF
280:                End If

290:            End With
300:        End If
        End If

310:    objExcUser = Nothing
320:    Exit Function
L0:
330:    subGlobalErrorHandler(Err, Erl, "Redemption.subAssignCommonEmailAddressRDO", "")
    End Function
    ''' <summary>
    ''' Resolves strUser against the session's address book and returns the first candidate whose
    ''' Name or SMTPAddress equals strUser, ignoring case. It returns Nothing when there is no such
    ''' candidate, when the session can't start, or when ResolveNameEx fails. The exact-match test
    ''' keeps a loose resolution, such as 'Ann' resolving to a longer name, from being accepted. Or
    ''' does not short-circuit, so SMTPAddress is read on every candidate, and an error there goes
    ''' to the handler with a Nothing result.
    ''' </summary>
    Public Function getRDOAddressEntryOfThisUser(strUser As String) As Object
10:     On Error GoTo L2
20:     Dim rdoExchUser As Object = Nothing
30:     Dim rdoRecipients As Object = Nothing
40:     Dim obj As Object = Nothing

        'Step 1 - Get the RDO session
50:     If StartRdoSession() Then

            'Step 2 - Use the address book object and the ResolveName function to return the ExchUser
60:         On Error Resume Next
70:         rdoRecipients = objRdoSession.AddressBook.ResolveNameEx(strUser)
80:         Err.Clear()

90:         On Error GoTo L2
            'Step 3 - make sure the ExchUser object IS pointing to a valid GAL entry
100:        If rdoRecipients IsNot Nothing Then
110:            If rdoRecipients.Count > 0 Then
120:                For Each obj In rdoRecipients
130:                    If LCase(obj.Name) = LCase(strUser) Or LCase(obj.SMTPAddress) = LCase(strUser) Then
140:                        rdoExchUser = obj
150:                        Exit For
160:                    End If
170:                Next
180:            End If
190:        End If
200:    End If
210:    Return rdoExchUser

220:    Exit Function
L2:
230:    subGlobalErrorHandler(Err, Erl, "Redemption.getRDOAddressEntryOfThisUser", "")
    End Function
    ''' <summary>
    ''' Tries the whole address book first, then the GAL, then the personal address book, moving on
    ''' only while rdoCol is still Nothing. Resume Next stays active through the PAB attempt, so a
    ''' missing GAL or PAB never reaches the handler. Candidates are then compared
    ''' case-insensitively by Name and SMTPAddress, and Exit For leaves obj on the matching entry,
    ''' which is what gets returned.
    ''' </summary>
    Public Function GetRDOAddressEntryFromSenderMail(strUserOrEmail As String) As Object
10:     Dim obj As Object = Nothing
20:     Dim rdoCol As Object = Nothing
30:     On Error GoTo L2

40:     If StartRdoSession() Then

50:         On Error Resume Next
60:         rdoCol = objRdoSession.AddressBook.ResolveNameEx(strUserOrEmail)
70:         Err.Clear()

80:         If rdoCol Is Nothing Then
90:             On Error Resume Next
100:            rdoCol = objRdoSession.AddressBook.GAL.ResolveNameEx(strUserOrEmail)
110:        End If

120:        If rdoCol Is Nothing Then
130:            rdoCol = objRdoSession.AddressBook.PAB.ResolveNameEx(strUserOrEmail)
140:        End If
150:        Err.Clear()

160:        On Error GoTo L2
170:        If rdoCol IsNot Nothing Then

180:            If rdoCol.Count > 0 Then

190:                For Each obj In rdoCol

200:                    If LCase(obj.Name) = LCase(strUserOrEmail) Or LCase(obj.SMTPAddress) = LCase(strUserOrEmail) Then
210:                        Exit For
220:                    End If
230:                Next
240:            End If
250:        End If
260:    End If
280:    rdoCol = Nothing
270:    Return obj
290:    Exit Function
L2:
300:    subGlobalErrorHandler(Err, Erl, "GetAddressEntryFromSenderMail", "")
    End Function
    ''' <summary>
    ''' Opens a draft in an Outlook inspector through RDO after stamping the sender-on-behalf
    ''' through subAssignCommonEmailAddressRDO, where strFromAddress is used only in team mode 2. If
    ''' the parent folder's StoreID can't be read, strStoreID stays empty and the lookup uses the
    ''' entry ID alone. The result is True only when display raised no error.
    ''' </summary>
    Public Function DisplayOutgoingMailRDO(ByRef ouiOutGoingEmail As Object, Optional strFromAddress As String = "") As Boolean
10:     On Error GoTo L1
20:     Dim rdoMail As Object = Nothing
30:     Dim strStoreID As String = ""
40:     Dim blnDone As Boolean = False

        ' Step 1 - get the RDO session

50:     If Not StartRdoSession() Then Exit Function

        ' Step 2 - get the RDO object
60:     On Error Resume Next
70:     strStoreID = ouiOutGoingEmail.Parent.StoreID
80:     On Error Resume Next
90:     If strStoreID <> "" Then
100:        rdoMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID, strStoreID)
110:    Else
120:        rdoMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID)
130:    End If
140:    Err.Clear()

        'Step 3 - display the message
150:    On Error GoTo L1
160:    If rdoMail IsNot Nothing Then
170:        subAssignCommonEmailAddressRDO(rdoMail, strFromAddress)
180:        On Error Resume Next
190:        rdoMail.display()
200:        If Err.Number = 0 Then
210:            blnDone = True
220:        End If
230:        Err.Clear()
240:    End If
250:    rdoMail = Nothing
260:    Return blnDone
270:    Exit Function
L1:
280:    subGlobalErrorHandler(Err, Erl, "Redemption.DisplayOutgoingMailRDO", "")
    End Function
    ''' <summary>
    ''' Uses the same lookup as DisplayOutgoingMailRDO but shows the item as it is, without touching
    ''' its sender or any other property.
    ''' </summary>
    Public Function DisplayOutlookItemViaRDO(ouiItem As Object) As Boolean
10:     On Error GoTo L1
20:     Dim rdoItem As Object = Nothing
30:     Dim strStoreID As String = ""
40:     Dim blnDone As Boolean = False

        ' Step 1 - get the RDO session

50:     If Not StartRdoSession() Then Exit Function

        ' Step 2 - get the RDO object
60:     On Error Resume Next
70:     strStoreID = ouiItem.Parent.StoreID
80:     On Error Resume Next
90:     If strStoreID <> "" Then
100:        rdoItem = objRdoSession.GetMessageFromID(ouiItem.EntryID, strStoreID)
110:    Else
120:        rdoItem = objRdoSession.GetMessageFromID(ouiItem.EntryID)
130:    End If
140:    Err.Clear()

        'Step 3 - display the item
150:    On Error GoTo L1
160:    If rdoItem IsNot Nothing Then
170:        On Error Resume Next
180:        rdoItem.display()
190:        If Err.Number = 0 Then
200:            blnDone = True
210:        End If
220:        Err.Clear()
250:    End If
260:    rdoItem = Nothing
270:    Return blnDone
280:    Exit Function
L1:
290:    subGlobalErrorHandler(Err, Erl, "Redemption.DisplayOutlookItemViaRDO", "")
    End Function
    ''' <summary>
    ''' Resolves a name or address through a MAPIUtils recipient and returns a value only when the
    ''' resolved entry's Type is 'EX'; unresolved or non-Exchange input yields an empty string. With
    ''' blnEmail False, the value left in strExchUserSMTP after GetSMTPAddressFromRecipient is
    ''' preferred, with the entry Name as fallback. With blnEmail True, that function's return value
    ''' is preferred, with SmtpAddress as fallback. subShutdownRedemption runs before returning,
    ''' which clears objRedemption for every other caller too.
    ''' </summary>
    Public Function GetMailboxNameOREmail(strNameEmail As String, Optional blnEmail As Boolean = False) As String
10:     Dim rdoRecip As Object = Nothing
20:     Dim rdoExchUser As Object = Nothing
30:     Dim strExchUserSMTP As String = ""
40:     Dim strExchUserEmail As String = ""
50:     Dim strFinalUser As String = ""

60:     On Error Resume Next
70:     If Not funcStartRedemption() Then Exit Function
80:     rdoRecip = objRedemption.CreateRecipient(strNameEmail)
90:     If rdoRecip IsNot Nothing Then
100:        rdoRecip.Resolve()
110:        rdoExchUser = rdoRecip.AddressEntry
120:        If rdoExchUser IsNot Nothing Then
130:            If rdoExchUser.Type = "EX" Then
140:                strExchUserEmail = GetSMTPAddressFromRecipient(rdoRecip, strExchUserSMTP)
150:                If Not blnEmail Then
160:                    If strExchUserSMTP <> "" Then
170:                        strFinalUser = strExchUserSMTP
180:                    Else
190:                        strFinalUser = rdoExchUser.Name
200:                    End If
210:                Else
220:                    If strExchUserEmail <> "" Then
230:                        strFinalUser = strExchUserEmail
240:                    Else
250:                        strFinalUser = rdoExchUser.SmtpAddress
260:                    End If
270:                End If
280:            End If
290:        End If
300:    End If

310:    rdoRecip = Nothing
320:    rdoExchUser = Nothing
330:    subShutdownRedemption()
340:    Return strFinalUser
350:    Err.Clear()
    End Function
    ''' <summary>
    ''' Creates the shared RDO session on first use and returns True; while objRdoSession is set,
    ''' later calls return True at once. The session is attached to an existing MAPI session so that
    ''' it sees the same profile and accounts. In add-in mode that is the current namespace;
    ''' otherwise it is the namespace of the Outlook application that subGetOutlook provides. Only
    ''' when no Outlook application is available does the session log on by itself. A Nothing
    ''' session from the loader gives False.
    ''' </summary>
    Public Function StartRdoSession() As Boolean
10:     On Error GoTo L0
20:     Dim blnDone As Boolean = False

30:     If RedemptionLoaded Is Nothing Then RedemptionLoaded = New cAMTLibLoader

40:     If objRdoSession Is Nothing Then

50:         objRdoSession = RedemptionLoaded.new_RDOSession()

60:         If objRdoSession IsNot Nothing Then
70:             objRdoSession.AuthKey = REDEMPTIONKEY
                'added code to fix session supporting multiple account issue
80:             If blnAddinMode Then
90:                 objRdoSession.MAPIOBJECT = ounCurrNameSpace.MAPIOBJECT
100:            Else
110:                subGetOutlook()
120:                If oua IsNot Nothing Then
130:                    objRdoSession.MAPIOBJECT = oua.GetNamespace("MAPI").MAPIOBJECT
                    Else
131:                    objRdoSession.Logon()
140:                End If
150:            End If
160:            If Err.Number <> 0 Then
170:                blnDone = False
180:            Else
190:                blnDone = True
200:            End If
210:        End If
220:    Else
230:        blnDone = True
240:    End If

250:    Return blnDone
' The error number tested first is treated as the library failing to load for the installed
' Outlook's bitness. The user is asked whether to open the help article, which ExecuteShell opens
' in the browser on OK. Any other non-zero error is logged. In both cases the function returns
' False.
L0:
270:    If Err.Number = -2147220998 Then
280:        Dim intResponse As MsgBoxResult = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", vbCritical + vbOKCancel, "PeldeNor Issue Tracker Helper")
290:        If intResponse = vbOK Then
300:            Dim strURL As String = "https://support.example/kb/wrong-os-or-os-version-for-application-2/"
310:            ExecuteShell(strURL)
320:        End If
330:    ElseIf Err.Number <> 0 Then
340:        subGlobalErrorHandler(Err, Erl, "Helper.StartRdoSession", "")
350:    End If
    End Function
    ''' <summary>
    ''' Only drops the shared reference, so the next StartRdoSession builds and attaches a fresh
    ''' session; no logoff or COM release happens here.
    ''' </summary>
    Public Sub subShutdownRdoSession()
        objRdoSession = Nothing
    End Sub
    ''' <summary>
    ''' Resolves a display name through a MAPIUtils recipient and returns the entry's SmtpAddress.
    ''' If that address is empty or has no '@', a fixed-tag field of the entry is read instead. An
    ''' unresolvable name returns an empty string. Unlike GetMailboxNameOREmail, it leaves
    ''' objRedemption running, and it relies on the Nothing check rather than on
    ''' funcStartRedemption's result. A Resolve error goes to the handler, because Resume Next is
    ''' switched on only afterwards.
    ''' </summary>
    Public Function GetSMTPAddressFromUserName(SenderName As String) As String
10:     Dim rdoRecip As Object = Nothing
20:     Dim strSMTPAddress As String = ""
30:     Dim rdoExchUser As Object = Nothing
40:     On Error GoTo L1

50:     funcStartRedemption()
60:     If objRedemption IsNot Nothing Then
70:         rdoRecip = objRedemption.CreateRecipient(SenderName)
80:     End If

90:     If rdoRecip IsNot Nothing Then

100:        rdoRecip.Resolve()

120:        On Error Resume Next
130:        rdoExchUser = rdoRecip.AddressEntry
140:        If rdoExchUser IsNot Nothing Then

150:            strSMTPAddress = rdoExchUser.SmtpAddress
160:            If strSMTPAddress = "" Or InStr(strSMTPAddress, "@") = 0 Then
170:                strSMTPAddress = rdoExchUser.Fields(&H39FE001E)
180:            End If

190:        End If
250:    End If
260:    Return strSMTPAddress
270:    Exit Function
L1:
280:    subGlobalErrorHandler(Err, Erl, "GetSMTPAddressFromUserName", "")
    End Function
    ''' <summary>
    ''' Fills the OutlookCurrentUserName and OutlookCurrentUserEmail cache from the RDO session's
    ''' current user. The email falls back from SMTPAddress to Address when SMTPAddress is empty.
    ''' The session must already exist: if objRdoSession is Nothing, the read fails silently, the
    ''' name stays empty, and the next call tries again.
    ''' </summary>
    Public Sub GetOutlookCurrentUser()
10:     If OutlookCurrentUserName = "" Then
20:         Dim ouiCurrentUser As Object = Nothing
30:         On Error Resume Next
40:         ouiCurrentUser = objRdoSession.CurrentUser

50:         On Error Resume Next
60:         If ouiCurrentUser IsNot Nothing Then
70:             OutlookCurrentUserName = fncNZ(ouiCurrentUser.Name, VariantType.Char)
80:             OutlookCurrentUserEmail = fncNZ(ouiCurrentUser.SMTPAddress, VariantType.Char)
90:             If OutlookCurrentUserEmail = "" Then
100:                OutlookCurrentUserEmail = fncNZ(ouiCurrentUser.Address, VariantType.Char)
110:            End If
120:        End If
130:        Err.Clear()

140:        ReleaseCOMObject(ouiCurrentUser)
150:        ouiCurrentUser = Nothing
160:    End If
170:    Exit Sub
180:    subGlobalErrorHandler(Err, Erl, "GetCurrentUser", "")
    End Sub
    Public Enum enOutlookCurrentUserInfo
        UserName
        Email
    End Enum
    ''' <summary>
    ''' Builds a 'yyyy-MM-dd HH:mm:ss' text for one end of the given day: blnStart True gives
    ''' 00:00:00 and False gives 23:59:00. Month and day are zero-padded by hand rather than
    ''' formatted through the locale. For example, month 3 and day 5 appear as '-03-05', so the text
    ''' does not depend on Windows date settings.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(dtDate As Date, blnStart As Boolean) As Object
40:     On Error GoTo L0
        Dim strTime As String

        'Step 1 - get the time
50:     If blnStart Then
60:         strTime = "00:00:00"
70:     Else
80:         strTime = "23:59:00"
90:     End If

        'Step 2 - get month
100:    Dim strMonth As String = CStr(Month(dtDate))
110:    If Len(strMonth) = 1 Then strMonth = "0" & strMonth

        'Step 3 - get day
120:    Dim strDay As String = CStr(Day(dtDate))
130:    If Len(strDay) = 1 Then strDay = "0" & strDay
140:    Return CStr(Year(dtDate)) & "-" & strMonth & "-" & strDay & " " & strTime
L0:
160:    subGlobalErrorHandler(Err, Erl, "GetRedemptionFriendlyDate", "")
    End Function
    ''' <summary>
    ''' Uses the same layout as GetRedemptionFriendlyDate but keeps the value's own hour and minute,
    ''' both zero-padded, while the seconds are always written as 00. For example, 9:07:45 becomes
    ''' '09:07:00'.
    ''' </summary>
    Public Function GetRedemptionFriendlyDateTime(dtDate As Date) As Object
60:     On Error GoTo L0

        Dim strTime As String
70:     Dim strHour As String = CStr(Hour(dtDate))
80:     If Len(strHour) = 1 Then strHour = "0" & strHour
90:     Dim strMin As String = CStr(Minute(dtDate))
100:    If Len(strMin) = 1 Then strMin = "0" & strMin
110:    strTime = strHour & ":" & strMin & ":00"

        'Step 2 - get month
120:    Dim strMonth As String = CStr(Month(dtDate))
130:    If Len(strMonth) = 1 Then strMonth = "0" & strMonth

        'Step 3 - get day
140:    Dim strDay As String = CStr(Day(dtDate))
150:    If Len(strDay) = 1 Then strDay = "0" & strDay
160:    Return CStr(Year(dtDate)) & "-" & strMonth & "-" & strDay & " " & strTime
L0:
180:    subGlobalErrorHandler(Err, Erl, "GetRedemptionFriendlyDateTime", "")
    End Function
    ''' <summary>
    ''' Calls Cleanup on the MAPIUtils object before dropping it. When objRedemption is already
    ''' Nothing, only the assignment runs.
    ''' </summary>
    Public Sub subShutdownRedemption()
        If objRedemption IsNot Nothing Then
            objRedemption.Cleanup()
        End If
        objRedemption = Nothing
    End Sub
    ''' <summary>
    ''' Creates the shared MAPIUtils object on first use, sets its AuthKey and returns True; while
    ''' objRedemption is set, it returns True without further work. A Nothing result from the loader
    ''' leaves the function returning False. Errors are handled as in StartRdoSession, including the
    ''' bitness prompt.
    ''' </summary>
    Public Function funcStartRedemption() As Boolean

10:     On Error GoTo L0
20:     Dim blnDone As Boolean = False
30:     If RedemptionLoaded Is Nothing Then
40:         RedemptionLoaded = New cAMTLibLoader
50:     End If

60:     If objRedemption Is Nothing Then
70:         objRedemption = RedemptionLoaded.MAPIUtils()
80:         If objRedemption IsNot Nothing Then
100:            objRedemption.AuthKey = REDEMPTIONKEY
160:            blnDone = True
170:        End If
180:    Else
190:        blnDone = True
200:    End If
210:    Return blnDone
L0:
230:    If Err.Number = -2147220998 Then
240:        Dim intResponse As MsgBoxResult = MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", vbCritical + vbOKCancel, "PeldeNor Issue Tracker Helper")
250:        If intResponse = vbOK Then
260:            Dim strURL As String = "https://support.example/kb/wrong-os-or-os-version-for-application-2/"
270:            ExecuteShell(strURL)
280:        End If
290:    ElseIf Err.Number <> 0 Then
300:        subGlobalErrorHandler(Err, Erl, "Helper.StartRedemption", "")
310:    End If
    End Function
    ''' <summary>
    ''' Loads a .msg file from disk as an RDO message through the shared session, starting the
    ''' session first if needed. An empty path or an unreadable file gives Nothing. If there is
    ''' still no session after the start attempt, a message box is shown and Nothing is returned.
    ''' </summary>
    Public Function GetItemFromMsg(ByVal strMsgPath As String)

10:     On Error GoTo L1
20:     If strMsgPath = "" Then Exit Function

30:     Dim rdoItem As Object = Nothing

40:     If objRdoSession Is Nothing Then
50:         StartRdoSession()
60:     End If

70:     If objRdoSession IsNot Nothing Then
80:         On Error Resume Next
90:         rdoItem = objRdoSession.GetMessageFromMsgFile(strMsgPath)
140:        Err.Clear()
150:    Else
160:        MsgBox("RDO session is nothing")
170:    End If

180:    Return rdoItem
190:    Exit Function

L1:
200:    subGlobalErrorHandler(Err, Erl, "GetItemFromID_RDO", "")
    End Function

    ''' <summary>
    ''' Looks up a message by entry ID, first together with StoreID and then by entry ID alone when
    ''' the first attempt yields nothing. Errors in both calls are ignored, so a failing first call
    ''' just leads on to the second. An empty EntryID returns Nothing at once, and a missing session
    ''' produces a message box.
    ''' </summary>
    Public Function GetItemFromID_RDO(ByVal EntryID As String, Optional ByVal StoreID As String = "")
10:     On Error GoTo L1
20:     If EntryID = "" Then Exit Function
30:     Dim rdoItem As Object = Nothing

40:     If objRdoSession Is Nothing Then
50:         StartRdoSession()
60:     End If

70:     If objRdoSession IsNot Nothing Then
80:         On Error Resume Next
90:         rdoItem = objRdoSession.GetMessageFromID(EntryID, StoreID)

100:        If rdoItem Is Nothing Then
110:            On Error Resume Next
120:            rdoItem = objRdoSession.GetMessageFromID(EntryID)
130:        End If

140:        Err.Clear()
150:    Else
160:        MsgBox("RDO session is nothing")
170:    End If

180:    Return rdoItem
190:    Exit Function
L1:
200:    subGlobalErrorHandler(Err, Erl, "GetItemFromID_RDO", "")
    End Function
    ''' <summary>
    ''' Reads a named user property straight from an RDO item: GetIDsFromNames maps the name to a
    ''' tag in the fixed property set, and Fields reads it. Dates go through
    ''' objRedemption.HrGMTToLocal, so funcStartRedemption must have run first; otherwise the
    ''' conversion fails under Resume Next and the GMT value is returned. A DBNull becomes '' for
    ''' strings, stays DBNull for dates and becomes 0 for other types. A blank value becomes 0 for
    ''' Long, Integer, Double and Boolean.
    ''' </summary>
    Public Function GetFieldValueFromItemRDO(ByVal ouiItem As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = VariantType.String, Optional blnOutlookAPI As Boolean = False) As Object

10:     On Error GoTo L1
20:     Dim varPropValue As Object = Nothing

30:     Dim dispID As Long

        'This block only checks for RDO related errors
        'Handles the issue of a user who was not able to attach file
        'I was able to look up that due to Accept language settings gone wrong
        'day.datepattern of windows variables turned to gibberish
        'So introduced these changes where instead of date as returned as string and parsed back to data, we get it as date only from RDO. Then saves a lot of time and heartache of stupid RDO behaviour
40:     On Error Resume Next
50:     dispID = ouiItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", strFieldName)
60:     varPropValue = ouiItem.Fields(dispID)

70:     If intDataType = VariantType.Date Then
80:         varPropValue = objRedemption.HrGMTToLocal(varPropValue)
90:     End If

100:    On Error Resume Next
110:    If IsDBNull(varPropValue) Then
120:        If intDataType = VariantType.String Then
130:            varPropValue = ""
140:        ElseIf intDataType = VariantType.Date Then
            Else
150:            varPropValue = 0
160:        End If

170:    ElseIf Trim(varPropValue) = "" Then
180:        If intDataType = VariantType.Long Or intDataType = VariantType.Integer Or intDataType = VariantType.Double Then
190:            varPropValue = 0
200:        ElseIf intDataType = VariantType.Boolean Then
210:            varPropValue = 0
220:        End If
230:    End If

        'This blocks handles those erros which are not properly handled
240:    Err.Clear()

250:    Return varPropValue
260:    Exit Function
L1:
270:    subGlobalErrorHandler(Err, Erl, "AMTLib.GetFieldValueFromItemRDO", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)

    End Function
    ''' <summary>
    ''' Returns the text before the first '(' with spaces trimmed, or the input unchanged when there
    ''' is no '('. For example, 'Help Desk (Level 2)' gives 'Help Desk'.
    ''' </summary>
    Public Function fncFullNameFromDisplayName(strDisplay As String)

10:     Dim intPos As Integer
20:     Dim strValue As String = ""
30:     On Error Resume Next
40:     intPos = InStr(1, strDisplay, "(", vbBinaryCompare)

50:     If intPos > 0 Then
60:         strValue = Trim(Left(strDisplay, intPos - 1))
70:     Else
80:         strValue = strDisplay
90:     End If
100:    Return strValue
110:    Err.Clear()
    End Function
    ''' <summary>
    ''' Returns a named subfolder under the session's default folder 16 and creates it when it is
    ''' absent. Tickets selects one name, and every other eDraftFolder value selects the KB name.
    ''' The result is Nothing if either the default folder or the subfolder can't be obtained, and
    ''' objRdoSession must already be started.
    ''' </summary>
    Public Function GetTITDraftFolderRDO(ByVal DraftFolder As eDraftFolder) As Object

10:     On Error GoTo L1
20:     Dim ouiSub As Object = Nothing
30:     Dim oui As Object = Nothing
40:     Dim strSubFolderName As String = ""

50:     If DraftFolder = eDraftFolder.Tickets Then
60:         strSubFolderName = "Issue Tracker Tickets"
70:     Else
80:         strSubFolderName = "Issue Tracker KB"
90:     End If
        ' Resume Next covers both the default-folder read and the Item lookup. A subfolder that
        ' doesn't exist therefore leaves ouiSub as Nothing, which triggers the Add below instead
        ' of an error.
        On Error Resume Next
100:    oui = objRdoSession.GetDefaultFolder(16)
110:    If oui IsNot Nothing Then
120:        On Error Resume Next
130:        ouiSub = oui.Folders.Item(strSubFolderName)
140:        If ouiSub Is Nothing Then
150:            ouiSub = oui.Folders.Add(strSubFolderName, OlDefaultFolders.olFolderDrafts)
160:        End If
170:        Err.Clear()
180:    End If
190:    oui = Nothing
200:    Return ouiSub
210:    Exit Function
L1:
220:    subGlobalErrorHandler(Err, Erl, "redemption.GetTITDraftFolder", "")
    End Function

    ''' <summary>
    ''' Wraps an Outlook item in the Redemption Safe* object that matches its message class and
    ''' binds the item to it after setting AuthKey. Matching is a case-insensitive substring test
    ''' taken in order, so the first prefix found wins. For example, 'IPM.Note.SMIME' gets
    ''' SafeMailItem, and 'IPM.TaskRequest' contains 'IPM.TASK' and gets SafeTaskItem. An unknown
    ''' class, a Nothing item or an unreadable MessageClass (InStr on Nothing returns 0) all give
    ''' Nothing.
    ''' </summary>
    Public Function GetSafeObject(ByRef ouiOutlookItem As Object) As Object

10:     Dim objSafe As Object = Nothing
20:     Dim strClass As String
30:     On Error GoTo L1
40:     If Not ouiOutlookItem Is Nothing Then
50:         On Error Resume Next
60:         strClass = UCase(ouiOutlookItem.MessageClass)

70:         Err.Clear()

80:         On Error GoTo L1
90:         If InStr(strClass, "IPM.NOTE") > 0 Then
100:            objSafe = RedemptionLoaded.SafeMailItem
110:        ElseIf InStr(strClass, "IPM.POST") > 0 Then
120:            objSafe = RedemptionLoaded.SafePostItem
130:        ElseIf InStr(strClass, "IPM.APPOINTMENT") > 0 Or InStr(strClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
140:            objSafe = RedemptionLoaded.SafeAppointmentItem
150:        ElseIf InStr(strClass, "IPM.MEETING") > 0 Then
160:            objSafe = RedemptionLoaded.SafeMeetingItem
170:        ElseIf InStr(strClass, "IPM.TASK") > 0 Then
180:            objSafe = RedemptionLoaded.SafeTaskItem
190:        ElseIf InStr(strClass, "IPM.SCHEDULE") > 0 Then
200:            objSafe = RedemptionLoaded.SafeMeetingItem
210:        ElseIf InStr(strClass, "IPM.ACTIVITY") > 0 Then
220:            objSafe = RedemptionLoaded.SafeJournalItem
230:        ElseIf InStr(strClass, "IPM.CONTACT") > 0 Then
240:            objSafe = RedemptionLoaded.SafeContactItem
250:        Else
260:            objSafe = Nothing
270:        End If

280:        If Not objSafe Is Nothing Then
290:            objSafe.AuthKey = REDEMPTIONKEY
300:            objSafe.Item = ouiOutlookItem
310:        End If
320:    End If

330:    Return objSafe
340:    Exit Function
L1:
350:    subGlobalErrorHandler(Err, Erl, "Redemption.GetSafeObject", "")
    End Function
    ''' <summary>
    ''' Prefers the HTML body and falls back to the plain body only when the HTML body is empty. A
    ''' Nothing wrapper gives an empty string, and a read error is logged.
    ''' </summary>
    Public Function GetSafeBody(objSafeItem As Object) As String

10:     On Error GoTo L0
20:     Dim strBody As String = ""

30:     If objSafeItem IsNot Nothing Then
40:         strBody = objSafeItem.HTMLBody
50:         If strBody = "" Then
60:             strBody = objSafeItem.Body
70:         End If
80:     End If

90:     Return strBody
L0:
110:    subGlobalErrorHandler(Err, Erl, "getSafeBody", "")
    End Function
    ''' <summary>
    ''' Wraps the item through GetSafeObject and returns the HTML body, or the plain body when the
    ''' HTML body is empty, or only the plain body when blnPlainBody is set. Errors are ignored and
    ''' whatever was read so far is returned. A message class that GetSafeObject doesn't recognise
    ''' therefore yields an empty string.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItem(ouiOutlookItem As Object, Optional blnPlainBody As Boolean = False) As String

10:     On Error Resume Next
20:     Dim strBody As String = ""

40:     Dim objSafe As Object = GetSafeObject(ouiOutlookItem)
50:     If objSafe IsNot Nothing Then
60:         If Not blnPlainBody Then
70:             strBody = objSafe.HTMLBody
80:             If strBody = "" Then
90:                 strBody = objSafe.Body
100:            End If
110:        Else
120:            strBody = objSafe.Body
130:        End If

140:    End If
150:    objSafe = Nothing
160:    Return strBody
170:    Err.Clear()
180:    Exit Function
190:    subGlobalErrorHandler(Err, Erl, "GetSafeBodyFromOutlookItem", "")
    End Function
    ''' <summary>
    ''' Makes the same body choice as GetSafeBodyFromOutlookItem for an object that already exposes
    ''' HTMLBody and Body, such as an RDO message, so no Safe* wrapper is created.
    ''' </summary>
    Public Function GetSafeBodyFromRDOItem(ouiOutlookItem As Object, Optional blnPlainBody As Boolean = False) As String

10:     On Error Resume Next
20:     Dim strBody As String = ""
30:     If Not blnPlainBody Then

40:         strBody = ouiOutlookItem.HTMLBody
50:         If strBody = "" Then
60:             strBody = ouiOutlookItem.Body
70:         End If

80:     Else

90:         strBody = ouiOutlookItem.Body

100:    End If
110:    Return strBody
120:    Err.Clear()
130:    Exit Function
140:    subGlobalErrorHandler(Err, Erl, "GetSafeBodyFromRDOItem", "")
    End Function
    ''' <summary>
    ''' Passes straight through to GetCaseBodyOptimizedForSharePoint with errors suppressed, so a
    ''' failure there returns an empty string.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItemForSharePointUpdate(ouiOutlookItem As Object, Optional TicketID As Integer = 0) As String

10:     On Error Resume Next
20:     Dim strBody As String = ""

60:     strBody = GetCaseBodyOptimizedForSharePoint(ouiOutlookItem, TicketID)
90:     Return strBody
100:    Err.Clear()
110:    Exit Function
120:    subGlobalErrorHandler(Err, Erl, "GetSafeBodyFromOutlookItemForSharePointUpdate", "")
    End Function

    ''' <summary>
    ''' Counts the semicolon-separated names in the To text and treats every recipient after that
    ''' many in Recipients as CC. This relies on To recipients coming first in the collection. For
    ''' example, a To text of 'A; B' with three recipients appends only the third. Each address is
    ''' appended to strEmails, separated by '; '. An empty address, or one in '/cn=recipients/cn'
    ''' form, is replaced by the email from GetContactInfoFromRDOAddressEntry. Nothing happens when
    ''' the CC text is empty.
    ''' </summary>
    Public Sub GetCCUsers(objSafeItem As Object, ByRef strEmails As String)

        'This function is used to get the CC Recipients out of the To String
        ' It works based on count, more than count user will be CC
10:     On Error GoTo L0

20:     Dim oTo As Object = Nothing
30:     Dim strCurrEmail As String = ""
40:     Dim oUserInfo As cContact = Nothing
50:     Dim strTOs As String = ""
60:     Dim strCCs As String = ""
70:     Dim intTos As Integer = 0
80:     Dim intCount As Integer = 0

100:    strTOs = objSafeItem.To
110:    strCCs = objSafeItem.CC

120:    If strCCs <> "" Then

130:        Dim arrTOS() As String = Split(strTOs, ";")

140:        intTos = arrTOS.Length

150:        For Each oTo In objSafeItem.Recipients
160:            intCount = intCount + 1
170:            If intCount > intTos Then
180:                strCurrEmail = oTo.AddressEntry.SMTPAddress

190:                If strCurrEmail = "" Or InStr(LCase(strCurrEmail), "/cn=recipients/cn") > 0 Then
200:                    oUserInfo = GetContactInfoFromRDOAddressEntry(oTo.AddressEntry)

210:                    If oUserInfo IsNot Nothing Then
220:                        strCurrEmail = oUserInfo.Email
230:                    End If
240:                End If

250:                If strEmails = "" Then
260:                    strEmails = strCurrEmail
270:                Else
280:                    strEmails = strEmails & "; " & strCurrEmail
290:                End If
300:            End If
310:        Next

320:    End If

340:    Exit Sub
L0:
350:    subGlobalErrorHandler(Err, Erl, "mMain.GetCCUsers", "")
    End Sub

    ''' <summary>
    ''' Reads one named field from a Safe* item into strValue and returns True for every name listed
    ''' in the cases; any other name clears strValue and returns False. Address and sender fields
    ''' are cut by Get250CharactersLimitValue. The Resume Next at the top means a failed property
    ''' read in most branches leaves strValue as it was, and the function still reports True.
    ''' </summary>
    Public Function GetSafeFieldValue(objSafeItem As Object, strFieldName As String, ByRef strValue As Object, Optional TicketID As Integer = 0) As Boolean

        'Case body update is likeyly to happen only within IT without existing category name match
        'Normally this has been observed with external email clients
        'Most likely the body fields of coming emails are reversed
        'So In simple terms the main body will be stamped in html body. it happens with wrongly configured mail clients

        ' The plain and html body can only be got through safeobjects
        'It was never tested before

10:     On Error Resume Next
20:     Dim blnDone As Boolean = False
30:     Select Case strFieldName

            'We will consider 250 characters as limit for big fields
            'The reason for choosing 250 as limit is that the values are shared for reports
            Case "ReceivedByName", "SenderEmailAddress", "SenderName", "To", "SentOnBehalfOfName", "ReceivedOnBehalfOfName", "ReplyRecipientNames", "BCC", "CC", "Recipients"
40:             blnDone = True
50:             If strFieldName = "ReceivedByName" Then
60:                 strValue = objSafeItem.ReceivedByName
70:             ElseIf strFieldName = "SenderEmailAddress" Then
80:                 If objSafeItem.Sender IsNot Nothing Then

90:                     strValue = objSafeItem.Sender.SMTPAddress

                        'once checked in MS Exchange, SMTP EX seems to be softly broken . Further changes will completely depend on QA will test this time, but this work around may seem to fix it. also I have removed I have put this " uiCurrItem.SenderEmailAddress " directly
                        'This is done because in 28130 a user complained that this function get value is not working for user type items
                        'We checked it works but return EX type address from time to time. Also the saved KB articles seem to have got such  user type addresses mistakenly saved
100:                    If InStr(LCase(strValue), "/cn=recipients/cn") > 0 Then

120:                        Dim contInfo As cContact = GetSMTPAddressFromEX(objSafeItem.Sender)
130:                        If contInfo IsNot Nothing Then
140:                            strValue = contInfo.Email
150:                        End If
160:                    End If

170:                End If
180:            ElseIf strFieldName = "SenderName" Then
190:                strValue = objSafeItem.SenderName
200:            ElseIf strFieldName = "To" Then
210:                strValue = objSafeItem.To
220:            ElseIf strFieldName = "SentOnBehalfOfName" Then
230:                strValue = objSafeItem.SentOnBehalfOfName
240:            ElseIf strFieldName = "ReceivedOnBehalfOfName" Then
250:                strValue = objSafeItem.ReceivedOnBehalfOfName
260:            ElseIf strFieldName = "Recipients" Then
270:                strValue = ""
280:            ElseIf strFieldName = "ReplyRecipientNames" Then
290:                strValue = objSafeItem.ReplyRecipientNames
300:            ElseIf strFieldName = "BCC" Then
310:                strValue = objSafeItem.BCC
320:            ElseIf strFieldName = "CC" Then
330:                strValue = objSafeItem.CC
340:            End If
350:            strValue = Get250CharactersLimitValue(CStr(strValue))

            ' 'Body' turns the plain text into HTML line breaks by replacing each CRLF with
            ' '<BR>'. 'HTMLBody' builds the SharePoint-optimised case body and inserts an
            ' original-message header built from the sender name and a valid received date.
            Case "Body", "HTMLBody"
370:            blnDone = True
380:            If strFieldName = "Body" Then
390:                strValue = Replace(objSafeItem.Body, vbCrLf, "<BR>")
400:            ElseIf strFieldName = "HTMLBody" Then
                    ' After the sender read, errors go to L23 instead of being ignored. A failure
                    ' while building the header or the case body is therefore logged, and the
                    ' function returns False.
                    Dim rdoSender As Object
420:                Dim strOrignalSender As String = ""
430:                Dim objReceivedDt As Date

440:                objReceivedDt = GetValidReceivedDate(objSafeItem)

450:                On Error Resume Next
460:                rdoSender = objSafeItem.Sender
470:                If Not rdoSender Is Nothing Then
480:                    strOrignalSender = rdoSender.Name
490:                End If
500:                On Error GoTo L23

510:                Dim strOriginal As String = GetEmailThreadHeader(strOrignalSender, "", objReceivedDt, EmailThreadEntries.Original_Message, "")
520:                strValue = GetCaseBodyOptimizedForSharePoint(objSafeItem, TicketID)
530:                strValue = InsertNewReplyBodyToCaseBody(strOriginal, strValue)
540:            End If

            ' Tries one fixed property tag of the sender and then a second one when the first is
            ' empty. With no sender, strValue keeps whatever the caller passed, before it is
            ' limited to 250 characters.
            Case "SenderContactNumber"
560:            If objSafeItem.Sender IsNot Nothing Then
570:                Dim strContacts As String = ""
580:                strContacts = fncNZ(objSafeItem.Sender.Fields(&H3A1C001E), VariantType.Char)
590:                If strContacts = "" Then
600:                    strContacts = fncNZ(objSafeItem.Sender.Fields(&H3A08001E), VariantType.Char)
610:                End If
620:                strValue = strContacts
630:            End If
640:            strValue = Get250CharactersLimitValue(CStr(strValue))
650:            blnDone = True
            ' Reads a single fixed property tag of the sender, limited to 250 characters, and
            ' leaves the caller's value in place when there is no sender.
            Case "SenderCompanyName"
670:            If objSafeItem.Sender IsNot Nothing Then
680:                strValue = fncNZ(objSafeItem.Sender.Fields(&H3A16001E), VariantType.Char)
690:            End If
700:            strValue = Get250CharactersLimitValue(CStr(strValue))
710:            blnDone = True
            ' strValue is filled from the CC recipients only when the team setting is non-zero;
            ' otherwise it is left as passed, but True is still returned. GetCCUsers appends to
            ' strValue, so the caller needs to pass it empty to avoid mixing in earlier text.
            Case "AssociatedUsers"
730:            If objTeamSettings.intAssumeCCRecipientsAsAssociatedUsers Then
740:                GetCCUsers(objSafeItem, strValue)
750:            End If
760:            blnDone = True
            Case Else
780:            strValue = ""
790:    End Select
800:    Err.Clear()

810:    Return blnDone
820:    Exit Function
L23:
830:    subGlobalErrorHandler(Err, Erl, "AMTLib.GetSafeFieldValue", "")

    End Function
    ''' <summary>
    ''' Gets a mail's sender address through a fresh SafeMailItem. It tries SmtpAddress, then
    ''' Address when that is empty, and then a fixed-tag field when the result still has no '@'. The
    ''' result is empty when MAPIUtils can't start or the item has no sender. funcStartRedemption
    ''' serves only as a gate here, because the wrapper comes from RedemptionLoaded. The sender and
    ''' the wrapper are both released before returning.
    ''' </summary>
    Public Function GetEmailAddressFromMailItem(ouiEmail As Object) As String
10:     Dim ouiExchUser As Object = Nothing
20:     Dim objRedemptionSafeMailitem As Object = Nothing
30:     Dim strRetEmail As String = ""
40:     On Error GoTo L1

50:     If funcStartRedemption() Then
60:         objRedemptionSafeMailitem = RedemptionLoaded.SafeMailItem
70:         objRedemptionSafeMailitem.AuthKey = REDEMPTIONKEY
80:         objRedemptionSafeMailitem.Item = ouiEmail

90:         ouiExchUser = objRedemptionSafeMailitem.Sender
100:    End If

110:    If ouiExchUser IsNot Nothing Then
120:        On Error Resume Next
130:        strRetEmail = ouiExchUser.SmtpAddress
140:        Err.Clear()

150:        If strRetEmail = "" Then
160:            On Error Resume Next
170:            strRetEmail = ouiExchUser.Address
180:            Err.Clear()
190:        End If

200:        If InStr(1, strRetEmail, "@") = 0 Then
210:            strRetEmail = ouiExchUser.Fields(&H39FE001E)
220:        End If
230:    End If

240:    ReleaseCOMObject(ouiExchUser)
250:    ouiExchUser = Nothing
260:    ReleaseCOMObject(objRedemptionSafeMailitem)
270:    objRedemptionSafeMailitem = Nothing

280:    Return strRetEmail
290:    Exit Function

L1:
300:    subGlobalErrorHandler(Err, Erl, "AMTLib.GetEmailAddressFromMailItem", "")
    End Function
    ''' <summary>
    ''' Reads a named user property. With blnOutlookAPI set, the Outlook-object-model helper is used
    ''' directly. Otherwise MAPIUtils maps the name to a tag in the fixed property set and reads it
    ''' with HrGetOneProp. On success, dates are converted from GMT to local time and a DBNull is
    ''' normalised: '' for strings, 0 for non-date types, unchanged for dates. The value is then
    ''' returned at once. If MAPIUtils can't start or the read errors, the Outlook helper is used as
    ''' the fallback, so both paths must agree on field name and type.
    ''' </summary>
    Public Function GetFieldValueFromItem(ouiItem As Object, strFieldName As String, Optional intDataType As VariantType = VariantType.String, Optional blnOutlookAPI As Boolean = False) As Object

10:     On Error GoTo L3
20:     Dim objReturnFieldValue As Object = Nothing

30:     If blnOutlookAPI Then
40:         objReturnFieldValue = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")
50:     Else

            'Note: :: 08Oct24: SharePoint service gives many null string returned throws. I have refined all this function so that it ensures only string or integer values will be returned when the requested data type is mentioned

            'This block only checks for RDO related errors
            'Handles the issue of a user who was not able to attach file
            'I was able to look up that due to Accept language settings gone wrong

            'day.datepattern of windows variables turned to gibberish
            'So introduced these changes where instead of date as returned as string and parsed back to data, we get it as date only from RDO. Then saves a lot of time and heartache of stupid RDO behaviour

70:         If objRedemption Is Nothing Then
80:             funcStartRedemption()
90:         End If

100:        If objRedemption IsNot Nothing Then

110:            On Error Resume Next
120:            Dim dispID As Long = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)
130:            objReturnFieldValue = objRedemption.HrGetOneProp(ouiItem, dispID)

140:            If Err.Number <> 0 Then
                    ' The failed MAPIUtils read is cleared so the fallback call below starts with
                    ' no pending error.
                    Err.Clear()
                Else

                    ' This point is reached only after HrGetOneProp succeeded. A failed date
                    ' conversion is ignored under Resume Next and leaves the GMT value in place.
                    If intDataType = VariantType.Date Then
150:                    objReturnFieldValue = objRedemption.HrGMTToLocal(objReturnFieldValue)
160:                End If

170:                If IsDBNull(objReturnFieldValue) Then
180:                    If intDataType = VariantType.String Then
190:                        objReturnFieldValue = ""
200:                    ElseIf intDataType = VariantType.Date Then
                        Else
210:                        objReturnFieldValue = 0
220:                    End If

230:                End If

240:                Return objReturnFieldValue
                End If
            End If
250:        objReturnFieldValue = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")
270:    End If

280:    Return objReturnFieldValue
290:    Exit Function
L3:
300:    subGlobalErrorHandler(Err, Erl, "AMTLib.GetFieldValueFromItem", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)

    End Function

    ''' <summary>
    ''' Mirrors GetFieldValueFromItem for writing. Dates are converted from local time to GMT before
    ''' HrSetOneProp. A DBNull becomes '' for strings or 0 for other types, and dates are left
    ''' untouched. blnSave is passed to HrSetOneProp, so the item is saved only on request. The
    ''' Outlook helper is used instead when blnOutlookAPI is set, when MAPIUtils can't start, or
    ''' when the name can't be mapped to a tag. On that path the helper is called with False, False.
    ''' </summary>
    Public Sub SetFieldValueToItem(ByRef ouiItem As Object, strFieldName As String, varValue As Object, Optional intDataType As VariantType = VariantType.String, Optional blnOutlookAPI As Boolean = False, Optional blnSave As Boolean = False)
10:     On Error GoTo L2
        'Nothing is prohibited in outlook custom if fields are not defined
30:     If blnOutlookAPI Then
40:         subSetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, varValue, intDataType, False, False)
50:     Else

70:         If objRedemption Is Nothing Then
80:             funcStartRedemption()
90:         End If

100:        If objRedemption IsNot Nothing Then
110:            On Error Resume Next
120:            Dim dispID As Long = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)

130:            If Err.Number <> 0 Then
                    ' A failed tag lookup is cleared here, and the write then falls through to the
                    ' Outlook helper below.
                    Err.Clear()
                Else
                    'Handles the issue of a user who was not able to attach file
                    'I was able to look up that due to Accept language settings gone wrong
                    'day.datepattern of windows variables turned to gibberish
                    'So introduced these changes where instead of date as returned as string and parsed back to data, we get it as date only from RDO. Then saves a lot of time and heartache of stupid RDO behaviour

140:                On Error GoTo L2

160:                If intDataType = VariantType.Date Then
170:                    varValue = objRedemption.HrLocalToGMT(varValue)
180:                End If

190:                If IsDBNull(varValue) Then
200:                    If intDataType = VariantType.String Then
210:                        varValue = ""
220:                    ElseIf intDataType = VariantType.Date Then
                            'don not change a damn bit
                        Else
230:                        varValue = 0
240:                    End If

250:                End If

150:                objRedemption.HrSetOneProp(ouiItem, dispID, varValue, blnSave)
                    'please do not call the low level code if everything is normal
260:                Exit Sub
                End If
            End If
270:        subSetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, varValue, intDataType, False, False)
290:    End If
310:    Exit Sub
L2:
320:    subGlobalErrorHandler(Err, Erl, "AMTLib.SetFieldValueToItem", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)
    End Sub
    ''' <summary>
    ''' Returns the sender's name, or, when blnRecipient is set, every recipient's name joined with
    ''' ';', skipping empty names. Each name comes from GetNameFromSafeSender, which falls back to
    ''' address fields. Apostrophes are stripped from the result, so "Help Desk's" becomes "Help
    ''' Desks". Errors are ignored from the Resume Next onward, so a list that is only partly read
    ''' is still returned.
    ''' </summary>
    Public Function GetSenderNameFromMailItem(ouiMail As Object, Optional blnRecipient As Boolean = False) As String
10:     On Error GoTo L1
30:     Dim ouiSafeSender As Object = Nothing  'Redemption.SafeMailItem
40:     Dim strSenderName As String = ""
50:     Dim ouiRecipient As Object = Nothing
        Dim strRecName As String

80:     On Error Resume Next

90:     If blnRecipient = False Then
100:        ouiSafeSender = ouiMail.Sender
110:        strSenderName = GetNameFromSafeSender(ouiSafeSender)
120:    Else

130:        For Each ouiRecipient In ouiMail.Recipients

140:            ouiSafeSender = ouiRecipient
150:            strRecName = GetNameFromSafeSender(ouiSafeSender)

160:            If strRecName <> "" Then
170:                If strSenderName <> "" Then
180:                    strSenderName = strSenderName & ";" & strRecName
190:                Else
200:                    strSenderName = strRecName
210:                End If
220:            End If
230:        Next

240:    End If

250:    Err.Clear()

270:    ouiSafeSender = Nothing
280:    Return Replace(strSenderName, "'", "")
290:    Exit Function
L1:
300:    subGlobalErrorHandler(Err, Erl, "EmailManager.GetSenderNameFromMailItem", "")
    End Function
    ''' <summary>
    ''' Uses Name first. Only when Name is empty does it fall back to SMTPAddress, then Address, and
    ''' then a fixed-tag field when the value has no '@'. A sender with a display name therefore
    ''' never yields an address, and a Nothing input gives an empty string.
    ''' </summary>
    Public Function GetNameFromSafeSender(objSafeSender As Object) As String
10:     Dim strSenderName As String = ""
20:     On Error GoTo L1

30:     If objSafeSender IsNot Nothing Then
40:         strSenderName = objSafeSender.Name

50:         If strSenderName = "" Then
60:             On Error Resume Next
70:             strSenderName = objSafeSender.SMTPAddress
80:             Err.Clear()
90:             If strSenderName = "" Then
100:                On Error Resume Next
110:                strSenderName = objSafeSender.Address
120:                Err.Clear()
130:            End If

140:            If strSenderName <> "" Then
150:                If InStr(1, strSenderName, "@") = 0 Then
160:                    strSenderName = objSafeSender.Fields(&H39FE001E)
170:                End If
180:            End If
190:        End If
200:    End If

210:    Return strSenderName
220:    Exit Function
L1:
230:    subGlobalErrorHandler(Err, Erl, "EmailManager.GetSenderNameFromMailItem", "")
    End Function

    ''' <summary>PickExchangeMailboxUser</summary>
    Public Function PickExchangeMailboxUser(strMessage As String, Optional blnSMTP As Boolean = False) As String
10:     Dim objPick As Object = Nothing
20:     Dim rdoAddressList As Object = Nothing
30:     Dim objCalled As String = ""
40:     Dim ouiExchUsr As cContact

50:     On Error Resume Next
60:     objPick = objRdoSession.AddressBook.ShowAddressBook(, LANG_SELECT_A_MAILBOX, True, True, 1, LANG_ADD, "", "")
70:     rdoAddressList = objPick.Item(1).AddressEntry
80:     If Not rdoAddressList Is Nothing Then
90:         If rdoAddressList.Type = "EX" Then
100:            ouiExchUsr = GetSMTPAddressFromEX(rdoAddressList)
110:            If Not blnSMTP Then
120:                If ouiExchUsr.FullName <> "" Then
130:                    objCalled = ouiExchUsr.FullName
140:                Else
150:                    objCalled = rdoAddressList.Name
160:                End If
170:            Else
180:                If ouiExchUsr.Email <> "" Then
190:                    objCalled = ouiExchUsr.Email
200:                Else
210:                    objCalled = rdoAddressList.SmtpAddress
220:                End If
230:            End If
240:        End If
250:    End If
260:    objPick = Nothing
270:    rdoAddressList = Nothing
280:    On Error Resume Next
290:    rdoAddressList.Cleanup()
300:    Err.Clear()
310:    Return objCalled
320:    Err.Clear()
    End Function
    ''' <summary>
    ''' Walks every store of a new RDO session bound to the Outlook application's MAPI session, and
    ''' takes the path of each store's default folder 6, or 5 when blnSentFolder is True. Without a
    ''' ListView, the unique paths are collected in a cFoldersList and its ToText is returned. With
    ''' a ListView, one row per store is added: the key is the path, the text is the store name and
    ''' the image key is 'store'. The folder name is added as a subitem, with ' (Default)' on the
    ''' default store. Stores with an empty name, or with an unreadable folder path or name, are
    ''' skipped. oua must be set.
    ''' </summary>
    Public Function LoadAllAccounts(blnSentFolder As Boolean, Optional ByRef lvList As ListView = Nothing) As String

10:     On Error GoTo L1
20:     Dim itmX As System.Windows.Forms.ListViewItem = Nothing
30:     Dim strType As String = ""
40:     Dim rdoRoot As Object = Nothing
50:     Dim rdoNameSpace As Object = Nothing
60:     Dim rdoStore As Object = Nothing
70:     Dim strStoreName As String = ""
80:     Dim strFolderList As cFoldersList = Nothing

90:     Dim strTCEFolder As String = ""
100:    Dim strTCEFolderName As String = ""

110:    If lvList Is Nothing Then
120:        strFolderList = New cFoldersList()
130:    End If

140:    rdoNameSpace = RedemptionLoaded.new_RDOSession()
150:    rdoNameSpace.AuthKey = REDEMPTIONKEY
160:    rdoNameSpace.MAPIOBJECT = oua.Session.MAPIOBJECT

        'loop ing another time may not fix the problem but would make system more robust
170:    For Each rdoStore In rdoNameSpace.Stores

180:        strStoreName = rdoStore.Name

190:        If strStoreName <> "" Then

200:            strType = ""
210:            On Error Resume Next

220:            If Not blnSentFolder Then
230:                rdoRoot = rdoStore.GetDefaultFolder(6)
240:            Else
250:                rdoRoot = rdoStore.GetDefaultFolder(5)
260:            End If
270:            Err.Clear()
280:            On Error GoTo L1

290:            If rdoRoot IsNot Nothing Then

300:                On Error Resume Next
310:                strTCEFolder = Trim(rdoRoot.FolderPath)

320:                strTCEFolderName = rdoRoot.Name
330:                Err.Clear()

                    'on 64 bit system full IPM stuff folder names are coming and has to be processed as tce
340:                On Error GoTo L1
350:                If strTCEFolder <> "" And strTCEFolderName <> "" Then
360:                    If lvList Is Nothing Then
                            ' The path is the dictionary key, so a path reported by two stores is
                            ' listed only once; without this check, Add would throw on the
                            ' duplicate key.
                            If Not strFolderList.dicList.ContainsKey(strTCEFolder) Then
370:                            strFolderList.dicList.Add(strTCEFolder, strTCEFolder)
                            End If
380:                    Else
390:                        itmX = lvList.Items.Add(strTCEFolder, rdoStore.Name, "store")
400:                        If rdoStore.Default = True Then strType = " (Default)"
410:                        itmX.SubItems.Add(strTCEFolderName & strType)
420:                        ReleaseCOMObject(itmX)
430:                        itmX = Nothing
440:                    End If
450:                End If
460:            End If
470:            rdoRoot = Nothing
480:        End If
490:    Next
500:    ReleaseCOMObject(rdoNameSpace)
510:    rdoNameSpace = Nothing

        ' In ListView mode the function exits without a value, so callers that pass a list should
        ' ignore the return value.
        Dim strReturn As String
520:    strReturn = ""
530:    If lvList Is Nothing Then
540:        strReturn = strFolderList.ToText
550:        Return strReturn
560:    End If
570:    Exit Function
L1:
580:    subGlobalErrorHandler(Err, Erl, "LoadAllAccounts", "")
    End Function
    ''' <summary>
    ''' Builds both folder lists, first with blnSentFolder False and then with True. It stores them
    ''' on objTeamSettings before saving its local cache, and does nothing when team settings are
    ''' not loaded.
    ''' </summary>
    Public Sub subSaveInitialTrackingInboxesSentItems()
10:     On Error GoTo L0
        If objTeamSettings Is Nothing Then Exit Sub
20:     Dim strSentItems As String = ""
30:     Dim strInboxes As String = ""
40:     Dim blnType As Boolean = False
        ' No ListView is passed, so LoadAllAccounts returns the de-duplicated path text rather
        ' than filling a control.
        strInboxes = LoadAllAccounts(blnType)
50:     blnType = True
        strSentItems = LoadAllAccounts(blnType)
60:     objTeamSettings.EmailTrackingSentItems = strSentItems
70:     objTeamSettings.EmailTrackingInboxes = strInboxes
80:     objTeamSettings.SaveInboxesTrackingSettingsToLocalCache()
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "Client.Main.SaveInboxesTrackingSettingsToLocalCache", "")
    End Sub
    ''' <summary>
    ''' Lists default-folder paths like LoadAllAccounts, but only for accounts whose AccountType is
    ''' 3. For each such account it covers all stores except the account's public-folder store,
    ''' which is matched by name. Paths are joined with CRLF and duplicates are kept. A store whose
    ''' default folder can't be opened is skipped, because objRoot is reset to Nothing after each
    ''' store.
    ''' </summary>
    Public Function GetAllMailboxesPaths(blnSentFolder As Boolean) As String

10:     On Error GoTo L1
20:     Dim uiTcEPath As String = ""
30:     Dim objRoot As Object = Nothing
40:     Dim rdoNameSpace As Object
50:     Dim accounts As Object = Nothing
60:     Dim account As Object = Nothing
70:     Dim store As Object = Nothing
80:     Dim strStoreName As String = ""
90:     Dim strTEC As String = ""
100:    Dim uiTcE As String = ""
110:    Dim strOther As String = ""

120:    rdoNameSpace = RedemptionLoaded.new_RDOSession()
130:    rdoNameSpace.AuthKey = REDEMPTIONKEY
140:    rdoNameSpace.MAPIOBJECT = oua.Session.MAPIOBJECT
150:    accounts = rdoNameSpace.Accounts
160:    For Each account In accounts

170:        If account.AccountType = 3 Then

180:            If account.PublicFoldersStore IsNot Nothing Then
190:                strOther = account.PublicFoldersStore.Name
200:            End If

210:            For Each store In account.AllStores
220:                On Error Resume Next
230:                strStoreName = store.Name
240:                If strStoreName <> strOther And strStoreName <> "" Then
250:                    uiTcEPath = ""
260:                    On Error Resume Next

270:                    If Not blnSentFolder Then
280:                        objRoot = store.GetDefaultFolder(6)
290:                    Else
300:                        objRoot = store.GetDefaultFolder(5)
310:                    End If
320:                    Err.Clear()
330:                    On Error GoTo L1
340:                    If objRoot IsNot Nothing Then
350:                        On Error Resume Next
360:                        uiTcE = Trim(objRoot.FolderPath)

370:                        If strTEC = "" Then
380:                            strTEC = uiTcE
390:                        Else
400:                            strTEC = strTEC & vbCrLf & uiTcE
410:                        End If
420:                    End If

430:                    objRoot = Nothing
440:                End If
450:            Next
460:        End If
470:    Next
480:    ReleaseCOMObject(accounts)
490:    accounts = Nothing
500:    ReleaseCOMObject(rdoNameSpace)
510:    rdoNameSpace = Nothing
520:    Return strTEC
530:    Exit Function
L1:
540:    subGlobalErrorHandler(Err, Erl, "GetAllMailboxesPaths", "")
    End Function
    ''' <summary>
    ''' Decrements the runtime wrapper's COM reference count once and returns the new count, or 0
    ''' for Nothing. The caller's variable is cleared because the parameter is ByRef. Any error,
    ''' such as passing an object that is not a COM object, is swallowed.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
10:     On Error Resume Next

20:     If Not (objCOM Is Nothing) Then
30:         ReleaseCOMObject = Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
40:     End If
50:     objCOM = Nothing
60:     Err.Clear()
    End Function
    ''' <summary>
    ''' Works like ReleaseCOMObject but also forces a garbage collection after releasing. When
    ''' intOutlookVersion is 0, it returns at once without releasing anything and without clearing
    ''' the caller's variable.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object) As Integer

10:     On Error Resume Next

20:     If intOutlookVersion = 0 Then Exit Function
30:     If Not IsNothing(objCOM) Then
40:         ReleaseCOM = Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
50:         System.GC.Collect()
60:     End If

70:     objCOM = Nothing
80:     Err.Clear()
    End Function
    ''' <summary>
    ''' Works like ReleaseCOM without the Outlook-version check; the forced collection can be turned
    ''' off with blnGCCollect when many objects are released in a row.
    ''' </summary>
    Public Function ReleaseCOM2(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer
10:     On Error GoTo L0

        'Very commonly used function in outlook

        'Simply releases the com reference or nothing

20:     On Error Resume Next
40:     If Not IsNothing(objCOM) Then
50:         ReleaseCOM2 = Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
60:         If blnGCCollect Then System.GC.Collect()
70:     End If
80:     objCOM = Nothing
90:     Err.Clear()
100:    Exit Function
L0:
110:    subGlobalErrorHandler(Err, Erl, "OutlookCode.ReleaseCOM2", "")
    End Function


    ''' <summary>
    ''' Returns the folder at a full folder path from the shared session. Any error, including a
    ''' session that was never started, is logged and yields Nothing.
    ''' </summary>
    Public Function funcFolderFromPathRDO(strPath As String, Optional blnReportError As Boolean = False) As Object

10:     Dim ouiRoot As Object = Nothing
20:     On Error GoTo L0
30:     ouiRoot = objRdoSession.GetFolderFromPath(strPath)

40:     Return ouiRoot
L0:

60:     subGlobalErrorHandler(Err, Erl, "funcFolderFromPathRDO", "")

    End Function
    ''' <summary>
    ''' Moves a message into the session's Drafts folder and then back to the folder it came from,
    ''' and returns the message object produced by the second move. The parent is captured before
    ''' the first move, since afterwards it would be the Drafts folder. If either move fails, the
    ''' result is Nothing, and when only the second move fails the message stays in Drafts.
    ''' </summary>
    Public Function MoveToDraftAndBackToOpenFolderRDO(objTicket As Object) As Object

10:     On Error GoTo L1
20:     Dim rdoMoveMail As Object = Nothing
30:     Dim rdoTarget As Object = Nothing
40:     Dim rdoCurrnetLocation As Object = Nothing
50:     Dim rdoBack As Object = Nothing

60:     On Error Resume Next
70:     rdoCurrnetLocation = objRdoSession.GetDefaultFolder(OlDefaultFolders.olFolderDrafts)
80:     Err.Clear()
90:     On Error GoTo L1
100:    If rdoCurrnetLocation IsNot Nothing Then

110:        rdoTarget = objTicket.Parent
120:        If rdoTarget IsNot Nothing Then
130:            On Error Resume Next
140:            rdoMoveMail = objTicket.Move(rdoCurrnetLocation)

150:            Err.Clear()
160:            On Error GoTo L1
170:            If rdoMoveMail IsNot Nothing Then
180:                On Error Resume Next
190:                rdoBack = rdoMoveMail.Move(rdoTarget)
200:                Err.Clear()
230:            End If
260:        End If
290:    End If

300:    rdoCurrnetLocation = Nothing
310:    rdoMoveMail = Nothing
320:    rdoTarget = Nothing
330:    Return rdoBack
340:    Exit Function

L1:
350:    subGlobalErrorHandler(Err, Erl, "Redemption.MoveToDraftAndBackToOpenFolderRDO", "")

    End Function
    ''' <summary>
    ''' Shows the RDO folder picker, starting the session first if needed, and returns the chosen
    ''' folder, or Nothing on cancel or error. Afterwards the given form is activated by its caption
    ''' and focused again, so the caller's window returns to the front after the modal dialog.
    ''' </summary>
    Public Function funcPickOutlookFolderRDO(ByRef frmToReactiveate As Object) As Object
10:     Dim ouiDestinationFolder As Object = Nothing

20:     Dim intFilterDefaultFolder As Integer = 0

80:     On Error Resume Next
90:     If objRdoSession Is Nothing Then
100:        StartRdoSession()
110:    End If
120:    If objRdoSession IsNot Nothing Then
130:        ouiDestinationFolder = objRdoSession.PickFolder(, "Please select folder", , , intFilterDefaultFolder)
140:    End If

160:    If frmToReactiveate IsNot Nothing Then
170:        AppActivate(frmToReactiveate.Text)
180:        frmToReactiveate.Focus()
190:    End If
200:    Err.Clear()
210:    Return ouiDestinationFolder
    End Function

    ''' <summary>
    ''' Uses the same address fallbacks as GetEmailAddressFromMailItem, for a sender or recipient
    ''' object the caller already holds: SmtpAddress, then Address, then a fixed-tag field when
    ''' there is still no '@'. A Nothing input gives an empty string.
    ''' </summary>
    Public Function GetEmailAddressFromSafeSender(objSafeSender As Object) As String
10:     Dim strReturnValue As String = ""
20:     On Error GoTo L1
30:     If objSafeSender IsNot Nothing Then

40:         On Error Resume Next
50:         strReturnValue = objSafeSender.SmtpAddress
60:         Err.Clear()
70:         If strReturnValue = "" Then
80:             On Error Resume Next
90:             strReturnValue = objSafeSender.Address
100:            Err.Clear()

110:        End If


130:        If InStr(1, strReturnValue, "@") = 0 Then
140:            strReturnValue = objSafeSender.Fields(&H39FE001E)

150:        End If

170:    End If

180:    Return strReturnValue
190:    Exit Function
L1:
200:    subGlobalErrorHandler(Err, Erl, "EmailManager.GetEmailAddressFromSafeSender", "")
    End Function
    ''' <summary>
    ''' Turns a saved .msg ticket into an item that Outlook can open. The file is loaded as an RDO
    ''' message and moved into the tickets draft subfolder returned by GetTITDraftFolder, which is
    ''' first converted to its RDO folder. The moved copy is then fetched through the Outlook
    ''' namespace by its entry ID and the folder's store ID. The Outlook lookup uses the moved
    ''' message's entry ID, so the move must succeed first. objRdoSession must already exist, and
    ''' any failure is logged and yields Nothing.
    ''' </summary>
    Public Function OpenTicketInOutlookFromMsgFile(strTicketMsgFile As String)
10:     On Error GoTo L0
20:     Dim rdoTicket As Object = Nothing
        Dim uiTempDraftFolder As Object
        Dim rdoTempDraftFolder As Object
        Dim rdoMove As Object
        Dim ouiTicketInOutlook As Object

30:     rdoTicket = objRdoSession.GetMessageFromMsgFile(strTicketMsgFile)

        'Move the ticket into temp draft folder - Support movefolder of rdoitem is not working
40:     uiTempDraftFolder = Nothing
50:     uiTempDraftFolder = GetTITDraftFolder(eDraftFolder.Tickets)
60:     rdoTempDraftFolder = Nothing
70:     rdoTempDraftFolder = objRdoSession.GetRDOObjectFromOutlookObject(uiTempDraftFolder)
80:     rdoMove = Nothing
90:     rdoMove = rdoTicket.Move(rdoTempDraftFolder)
100:    ouiTicketInOutlook = Nothing
110:    ouiTicketInOutlook = ounCurrNameSpace.GetItemFromID(rdoMove.EntryID, uiTempDraftFolder.StoreID)

130:    ReleaseCOMObject(uiTempDraftFolder)

140:    uiTempDraftFolder = Nothing
150:    rdoTempDraftFolder = Nothing
160:    rdoMove = Nothing
        rdoTicket = Nothing

        Return ouiTicketInOutlook

' Errors from any step land here. After logging, the function returns Nothing, and any objects
' obtained before the failure are not released.
L0:
190:    subGlobalErrorHandler(Err, Erl, "EmailManager.OpenTicketInOutlookFromMsgFile", "")

    End Function
    ''' <summary>
    ''' Follows the same steps as OpenTicketInOutlookFromMsgFile, including the move into the
    ''' tickets draft subfolder, for a mail saved as a .msg file.
    ''' </summary>
    Public Function OpenMailInOutlookFromMsgFile(strMailMsgFile As String)
10:     On Error GoTo L0
20:     Dim rdoTicket As Object = Nothing
        Dim uiTempDraftFolder As Object
        Dim rdoTempDraftFolder As Object
        Dim rdoMove As Object
        Dim ouiTicketInOutlook As Object

30:     rdoTicket = objRdoSession.GetMessageFromMsgFile(strMailMsgFile)

        'Move the ticket into temp draft folder - Support movefolder of rdoitem is not working
40:     uiTempDraftFolder = Nothing
50:     uiTempDraftFolder = GetTITDraftFolder(eDraftFolder.Tickets)
60:     rdoTempDraftFolder = Nothing
70:     rdoTempDraftFolder = objRdoSession.GetRDOObjectFromOutlookObject(uiTempDraftFolder)
80:     rdoMove = Nothing
90:     rdoMove = rdoTicket.Move(rdoTempDraftFolder)
100:    ouiTicketInOutlook = Nothing
110:    ouiTicketInOutlook = ounCurrNameSpace.GetItemFromID(rdoMove.EntryID, uiTempDraftFolder.StoreID)

130:    ReleaseCOMObject(uiTempDraftFolder)

140:    uiTempDraftFolder = Nothing
150:    rdoTempDraftFolder = Nothing
160:    rdoMove = Nothing
        rdoTicket = Nothing

        Return ouiTicketInOutlook

L0:
190:    subGlobalErrorHandler(Err, Erl, "EmailManager.OpenMailInOutlookFromMsgFile", "")

    End Function
End Module
