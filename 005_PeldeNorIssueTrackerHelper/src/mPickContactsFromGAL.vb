''' <summary>
''' People picked from the address book: the technicians the admin adds to the team (members of a
''' distribution list are taken one by one). The team edition's members (049:mPickContactsFromGAL.vb).
''' </summary>
Public Module mPickContactsFromGAL

    ''' <summary>
    ''' Shows a multi-select address book and collects the picks as technicians. Distribution lists
    ''' are expanded one level, and technicians are deduplicated by Name.
    ''' </summary>
    Public Function GetTechniciansFromGAL() As Object
        Dim objItems As Object = Nothing
        Dim objItem As Object = Nothing
        Dim objMembers As Object = Nothing
        Dim objMember As Object = Nothing
        Dim lngCounter As Integer
        Dim lngSubCounter As Integer

        Dim objListCollection As cTechnicians = New cTechnicians

        On Error GoTo L2

        ' Runs under the L2 handler, so a session failure is logged and an empty list is returned.
        StartRdoSession()

        ' Resume Next stays in force for the whole loop below and is never switched back to L2. A
        ' failing dialog, item, member or AddressEntry read skips only that statement, so a picker
        ' problem gives a shorter list rather than a logged failure. The L2 handler only sees
        ' errors from StartRdoSession.
        On Error Resume Next
        objItems = objRdoSession.AddressBook.ShowAddressBook(, "Choose Technicians", False, True, 1, LANG_ADD, "", "")

        If Not objItems Is Nothing Then

            If objItems.Count > 0 Then

                For lngCounter = 1 To objItems.Count

                    objItem = objItems.Item(lngCounter).AddressEntry

                    If Not objItem Is Nothing Then


                        If objItem.Type = "MAPIPDL" Then

                            objMembers = objItem.Members

                            If objMembers IsNot Nothing Then

                                If objMembers.Count > 0 Then

                                    For lngSubCounter = 1 To objMembers.Count

                                        objMember = objMembers.Item(lngSubCounter)

                                        Call AddTechnicianToList(objListCollection, objMember)

                                    Next

                                End If

                            End If

                        ElseIf objItem.Type = "EX" Or objItem.Type = "SMTP" Then

                            Call AddTechnicianToList(objListCollection, objItem)

                        End If

                    End If

                Next

            End If

        End If
L0:

        objItems = Nothing

        On Error Resume Next
        ' objItem holds the last entry visited, if any. Resume Next covers the case where it is
        ' Nothing or has no cleanup member.
        Call objItem.cleanup
        Call Err.Clear()

        objItem = Nothing
        objMembers = Nothing
        objMember = Nothing

        ' Both the normal and the error path reach this line, so callers always get a cTechnicians
        ' and never Nothing. The list is empty when the dialog gives nothing or no pick yields a
        ' usable Name.
        Return objListCollection

        Exit Function
L2:
        Call subGlobalErrorHandler(Err, Erl, "modImportUsers.GetTechniciansFromGAL", "")

        Resume L0

    End Function

    ''' <summary>
    ''' Adds a technician built from objUser, skipping Nothing, an empty Name and a Name already
    ''' present, so the first one wins. objList is ByRef, so a list created here becomes the
    ''' caller's. Errors are logged, and only this user is skipped.
    ''' </summary>
    Private Sub AddTechnicianToList(ByRef objList As cTechnicians, objUser As Object)
        Dim objTechnician As cTechnician

        On Error GoTo L1

        objTechnician = TechnicianFromOutlookContact(objUser)

        If Not objTechnician Is Nothing Then

            If objTechnician.Name <> "" Then

                If objList Is Nothing Then
                    objList = New cTechnicians
                End If

                If objList.dicList.ContainsKey(objTechnician.Name) = False Then

                    objList.dicList.Add(objTechnician.Name, objTechnician)

                End If

            End If

        End If
L0:
        objTechnician = Nothing

        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "modImportUsers.AddTechnicianToList", "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Returns a cTechnician for one entry. For EX entries, the GetSMTPAddressFromEX result is used
    ''' only when it has an email. Otherwise Name and an address property are read from the entry
    ''' itself, and Mobile stays unset. Other types use GetContact, and with no contact every field
    ''' stays empty.
    ''' </summary>
    Public Function TechnicianFromOutlookContact(ByRef objAddressEntry As Object) As cTechnician
        Dim objCurrUser As cTechnician = Nothing
        Dim objOutlookContact As Object = Nothing
        Dim objContactInfo As cContact = Nothing

        On Error GoTo L1

        objCurrUser = New cTechnician

        If Not objAddressEntry Is Nothing Then

            If objAddressEntry.Type = "EX" Then
                objContactInfo = GetSMTPAddressFromEX(objAddressEntry)

                With objCurrUser
                    If Not objContactInfo Is Nothing Then
                        If objContactInfo.Email <> "" Then
                            .Name = objContactInfo.FullName
                            .Email = objContactInfo.Email
                            .Mobile = objContactInfo.MobileTelephoneNumber
                        Else
                            .Name = objAddressEntry.Name
                            ' Reached when GetSMTPAddressFromEX gave no usable email. Unlike
                            ' GetContactInfoFromGALUser, only this one tag is tried, and it is not
                            ' trimmed.
                            .Email = objAddressEntry.Fields(&H39FE001E)
                        End If
                    Else
                        .Name = objAddressEntry.Name
                        .Email = objAddressEntry.Fields(&H39FE001E)
                    End If
                End With

            Else

                ' Only Outlook contacts reached through GetContact give a Mobile number on this
                ' path.
                objOutlookContact = objAddressEntry.GetContact

                If Not objOutlookContact Is Nothing Then
                    With objCurrUser
                        .Name = objOutlookContact.FullName
                        .Email = objOutlookContact.Email1Address
                        .Mobile = objOutlookContact.MobileTelephoneNumber
                    End With
                End If

            End If

        End If

        Return objCurrUser

L0:

        ' The error path clears the result before exiting, so any failure returns Nothing. A
        ' missing entry, or a non-EX entry with no contact, instead returns a technician whose
        ' fields are all empty. AddTechnicianToList handles both cases: it skips Nothing and it
        ' skips an empty Name.
        objCurrUser = Nothing

        objOutlookContact = Nothing

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "ImportContacts.MemberFromOutlookContact", "")

        Resume L0

    End Function

    ''' <summary>
    ''' Shows the address book and turns the picks into contacts: with blnSingleContact one cContact
    ''' for the first pick, else a cContacts keyed by FullName (a distribution list adds its members).
    ''' Nothing when nothing was picked.
    ''' </summary>
    Public Function GetUsersFromGAL_RDO(Optional ByVal blnSingleContact As Boolean = True) As Object
        Dim objItems As Object = Nothing
        Dim objEntry As Object = Nothing
        Dim objContacts As cContacts = Nothing
        Dim lngCounter As Integer

        On Error GoTo L3
        StartRdoSession()
        On Error Resume Next
        objItems = objRdoSession.AddressBook.ShowAddressBook(, "Pick Users", blnSingleContact, True, 1, "Add", "", "")
        Err.Clear()
        On Error GoTo L3
        If objItems Is Nothing Then Return Nothing
        If objItems.Count = 0 Then Return Nothing
        If blnSingleContact Then Return GetContactInfoFromRDOAddressEntry(objItems.Item(1).AddressEntry)

        objContacts = New cContacts
        For lngCounter = 1 To objItems.Count
            objEntry = objItems.Item(lngCounter).AddressEntry
            If objEntry IsNot Nothing Then
                If CStr(objEntry.Type & "") = "MAPIPDL" Then
                    For Each objMember As Object In objEntry.Members
                        AddContactToList(objContacts, GetContactInfoFromRDOAddressEntry(objMember))
                    Next
                Else
                    AddContactToList(objContacts, GetContactInfoFromRDOAddressEntry(objEntry))
                End If
            End If
        Next
        Return objContacts
        Exit Function
L3:
        Call subGlobalErrorHandler(Err, Erl(), "PickContactsFromGAL.GetUsersFromGAL_RDO", "")
        Return Nothing
    End Function

    Private Sub AddContactToList(ByVal objContacts As cContacts, ByVal objContact As cContact)
        If objContact Is Nothing OrElse objContact.FullName = "" Then Exit Sub
        If Not objContacts.dicList.ContainsKey(objContact.FullName) Then objContacts.dicList.Add(objContact.FullName, objContact)
    End Sub

End Module
