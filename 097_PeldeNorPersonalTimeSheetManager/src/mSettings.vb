' The ManagerSP's address-book import (GetUsersFromGAL), adapted from the database Manager's (048) to
' the SharePoint line's library (PersonalTimeSheetCommonSP).
Imports Microsoft.Office.Interop

''' <summary>
''' Reads members from the Outlook address book through Redemption and turns them into cMember
''' entries.
''' </summary>
Module mSettings
    ''' <summary>
    ''' Shows the picker and returns one cMembers list. Distribution lists are expanded one level,
    ''' and their members are added without checking their type.
    ''' </summary>
    Public Function GetUsersFromGAL() As Object

10:     Dim objOutlookContacts, objMember, objMembers As Object
20:     Dim intC, intI As Integer
30:     Dim objItem As Object

70:     Dim objMembersList As New PersonalTimeSheetCommonSP.cMembers

80:     On Error GoTo L1

        'Runs a Synchronized version of Redemption. Launches it if it doesn't already
        'exist. This fixes the problem of Outlook launches with valid address books after initial
        'launches in which Outlook is open and direct Redemption from VBA seems to create address
        'books that appear as empty.  
90:     If Not PersonalTimeSheetCommonSP.mRedemption.funcStartRedemption() Then
100:        subEnd()
110:    End If

        'Opens the GAL interface
120:    objOutlookContacts = PersonalTimeSheetCommonSP.mRedemption.objRedemption.AddressBook(, "Pick Members", True, True, 1, "Add", "", "")

        'Loops through any selected users and assigns them to the New user object
130:    If objOutlookContacts IsNot Nothing Then
140:        If objOutlookContacts.Count > 0 Then
150:            For intC = 1 To objOutlookContacts.Count
160:                objMember = objOutlookContacts.Item(intC).AddressEntry

170:                If objMember IsNot Nothing Then

180:                    If objMember.Type = "MAPIPDL" Then
190:                        objMembers = objMember.Members
200:                        If objMembers IsNot Nothing Then

210:                            If objMembers.Count > 0 Then
220:                                For intI = 1 To objMembers.Count
230:                                    objItem = objMembers.Item(intI)
240:                                    AddContactToList(objMembersList, objItem)
250:                                Next
260:                            End If

270:                        End If
280:                    ElseIf objMember.Type = "EX" Or objMember.Type = "SMTP" Then
290:                        AddContactToList(objMembersList, objMember)
300:                    End If

310:                End If
320:            Next

340:        End If
350:    End If

' Reached on normal flow and after any error, so the caller always gets a list, possibly partial
' or empty.
L0:
360:    objOutlookContacts = Nothing
370:    objMember = Nothing
380:    objMembers = Nothing
400:    objItem = Nothing
330:    Return objMembersList
' Reached only by error, because the Return above keeps normal flow out. Resume clears the error
' and returns what was collected so far.
L1:
440:    PersonalTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl, "modImportUsers.GetUsersFromGAL", "")
450:    Resume L0

    End Function

    ''' <summary>
    ''' Entries with an empty Email are dropped. Duplicates are keyed by Name, not Email, so a
    ''' second entry with the same display name is ignored.
    ''' </summary>
    Private Sub AddContactToList(ByVal objList As PersonalTimeSheetCommonSP.cMembers, ByVal objUser As Object)
        'Variables
10:     Dim MemberTMP As PersonalTimeSheetCommonSP.cMember

20:     On Error GoTo L1

        'Get user information from the GAL entry
30:     MemberTMP = MemberFromOutlookContact(objUser)

40:     If MemberTMP IsNot Nothing Then
50:         If MemberTMP.Email <> "" Then
60:             If objList Is Nothing Then
70:                 objList = New PersonalTimeSheetCommonSP.cMembers
80:             End If
90:             If Not objList.dicList.ContainsKey(MemberTMP.Name) Then
100:                objList.dicList.Add(MemberTMP.Name, MemberTMP)
110:            End If
120:        End If
130:    End If

L0:
140:    MemberTMP = Nothing
150:    Exit Sub
' Errors are handled here, so one unreadable entry does not stop the caller's loop.
L1:
160:    PersonalTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl, "modImportUsers.AddContactToList", "")
170:    Resume L0

    End Sub

    ''' <summary>
    ''' Exchange entries are read from the address entry. Other entries are resolved to a contact
    ''' item, with the e-mail read through a Redemption safe item.
    ''' </summary>
    Public Function MemberFromOutlookContact(ByRef objAddressEntry As Object) As PersonalTimeSheetCommonSP.cMember
        'Variables
10:     Dim objOutlookContactItem As Outlook.ContactItem
20:     Dim objRedContact As Object

40:     On Error GoTo L2

50:     Dim MemberTMP As New PersonalTimeSheetCommonSP.cMember

60:     If objAddressEntry IsNot Nothing Then
70:         If objAddressEntry.Type = "EX" Then
80:             With MemberTMP
90:                 .Name = objAddressEntry.Name
100:                .Department = objAddressEntry.Fields(974651422)
110:                .Email = objAddressEntry.Fields(972947486)
120:            End With
130:        Else 'Type = "SMTP", "Contact"
140:            objOutlookContactItem = PersonalTimeSheetCommonSP.mRedemption.fncGetContact(objAddressEntry)
150:            If objOutlookContactItem IsNot Nothing Then
160:                objRedContact = PersonalTimeSheetCommonSP.mRedemption.RedemptionLoaded.SafeContactItem()
170:                objRedContact.AuthKey = "<REDEMPTION_AUTH_KEY>"
180:                PersonalTimeSheetCommonSP.mRedemption.funcStartRedemption()
190:                On Error Resume Next
200:                objRedContact.Item = PersonalTimeSheetCommonSP.mRedemption.objRedemption.GetItemFromID(objOutlookContactItem.EntryID, objOutlookContactItem.Parent.StoreID)
210:                Err.Clear()
230:                On Error GoTo L2
240:                With MemberTMP
250:                    .Email = objRedContact.Email1Address
260:                    .Name = objOutlookContactItem.FullName
270:                    .Department = objOutlookContactItem.Department
280:                End With
290:            End If
300:        End If
310:    End If

' Always returns a cMember, never Nothing; after an error it holds only the fields set before it.
L0:
340:    objRedContact = Nothing
350:    objOutlookContactItem = Nothing
320:    Return MemberTMP
360:    Exit Function
' Resume L0 returns the partly filled member.
L2:
370:    PersonalTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl, "fImportContacts.MemberFromOutlookContact", "")
380:    Resume L0

    End Function
End Module
