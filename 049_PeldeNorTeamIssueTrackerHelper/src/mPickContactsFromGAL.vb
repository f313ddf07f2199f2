''' <summary>
''' Shows the RDO address-book picker and turns the picked entries into cContact or cTechnician
''' objects, opening distribution lists one level into their members. GetUsersFromGAL_RDO and
''' GetTechniciansFromGAL each start the shared objRdoSession and open the dialog. They then pass
''' every entry to a converter, either GetContactInfoFromGALUser or AddTechnicianToList with
''' TechnicianFromOutlookContact, and store the results in a dictionary keyed by name so duplicates
''' collapse. Entries of type "EX" are resolved through GetSMTPAddressFromEX, with raw property
''' fields as the fallback; other entries go through GetContact. The contact converters also pick
''' ContactNumber from the phone field named by objTeamSettings.intCallerContactDataFrom, and
''' failures go to subGlobalErrorHandler, while many reads run under Resume Next so one bad field
''' does not stop a conversion.
''' </summary>
Public Module mPickContactsFromGAL

    ''' <summary>
    ''' The return type is untyped. With blnSingleContact True it returns a single cContact; with
    ''' False it returns a cContacts. It returns Nothing when no items come back from the dialog,
    ''' when the count is zero, or when an error reaches L3. On that error path a partly built
    ''' cContacts is dropped, so callers must check both the type and Nothing.
    ''' </summary>
    Public Function GetUsersFromGAL_RDO(Optional blnSingleContact As Boolean = True)

        Dim objItems As Object = Nothing
        Dim objItem As Object = Nothing
        Dim objMembers As Object = Nothing
        Dim objMember As Object = Nothing
        Dim lngCounter As Integer = 0
        Dim lngSubCounter As Integer = 0
        ' objContactInfo is reused for each conversion. objContactInfos is created only in
        ' multi-select mode and collects the results there.
        Dim objContactInfo As cContact = Nothing
        Dim objContactInfos As cContacts = Nothing


        ' objRdoSession must be started before the address book is used. No On Error statement is
        ' active yet, so an exception from this call goes to the caller instead of reaching L3.
        StartRdoSession()

        ' The dialog runs under Resume Next. If the call raises, objItems keeps its initial
        ' Nothing, and the function falls through to L2 and returns Nothing.
        On Error Resume Next
        ' The third argument passes blnSingleContact, which limits the picker to one address in
        ' single mode. "Add" labels the first recipient well and the other two labels are left
        ' empty.
        objItems = objRdoSession.AddressBook.ShowAddressBook(, "Pick Users", blnSingleContact, True, 1, "Add", "", "")

        ' Err is cleared here so a swallowed dialog error is not still pending when the handler at
        ' L3 or a later Err check reads it.
        Call Err.Clear()

        On Error GoTo L3

        If Not objItems Is Nothing Then
            If objItems.Count > 0 Then

                ' Single mode looks only at the first selected item. Its Type is never checked, so
                ' an entry of any type, including a distribution list, is converted directly and
                ' its members are not opened.
                If blnSingleContact = True Then
                    On Error Resume Next
                    ' The AddressEntry is read under Resume Next. If Item(1) has no entry, objItem
                    ' stays Nothing and the conversion is skipped, so objContactInfo stays Nothing
                    ' and the function returns Nothing.
                    objItem = objItems.Item(1).AddressEntry

                    Call Err.Clear()

                    On Error GoTo L3

                    If Not objItem Is Nothing Then

                        objContactInfo = GetContactInfoFromGALUser(objItem)

                    End If
                    ' cleanup runs under Resume Next because objItem may be Nothing or may lack
                    ' the method. The error is cleared before the early Return so it does not
                    ' linger in Err.
                    On Error Resume Next
                    Call objItem.cleanup

                    Call Err.Clear()

                    Return objContactInfo
                Else
                    ' In multi mode the results go into dicList keyed by FullName, and the first
                    ' occurrence wins. For example, picking a list with members A and B and also
                    ' picking A directly gives two entries, and A's data comes from the list
                    ' member.
                    objContactInfos = New cContacts
                    ' The count is read once. The loop runs from 1 to the count because the
                    ' collection is indexed from 1.
                    Dim intTotal As Integer = objItems.Count

                    lngCounter = 1
                    Do While lngCounter <= intTotal

                        On Error Resume Next
                        objItem = objItems.Item(lngCounter).AddressEntry

                        Call Err.Clear()

                        On Error GoTo L3

                        If Not objItem Is Nothing Then

                            ' Entries are dispatched by Type. "MAPIPDL" entries are opened one
                            ' level into their members, and "EX" or "SMTP" entries are converted
                            ' directly. Any other type is skipped here, which differs from single
                            ' mode where any type is converted.
                            If objItem.Type = "MAPIPDL" Then

                                objMembers = objItem.Members

                                If Not objMembers Is Nothing Then

                                    If objMembers.Count > 0 Then
                                        ' Members are passed to GetContactInfoFromGALUser whatever
                                        ' their own type, so a nested list inside a list is not
                                        ' opened any further.
                                        Dim intTotal2 As Integer = objMembers.Count

                                        lngSubCounter = 1
                                        Do While lngSubCounter <= intTotal2

                                            ' Resume Next set here is not switched back to L3
                                            ' until the next outer iteration. Any failure in the
                                            ' rest of this member loop is therefore skipped rather
                                            ' than sent to the handler, including one from the
                                            ' dictionary add.
                                            On Error Resume Next
                                            objMember = objMembers.Item(lngSubCounter)

                                            Call Err.Clear()

                                            If Not objMember Is Nothing Then

                                                On Error Resume Next
                                                ' If this call raises, objContactInfo keeps the
                                                ' contact from the previous iteration. The
                                                ' ContainsKey check below then stops that same
                                                ' contact from being added twice.
                                                objContactInfo = GetContactInfoFromGALUser(objMember)

                                                Call Err.Clear()

                                                If Not objContactInfo Is Nothing Then


                                                    ' The key is checked before Add because
                                                    ' Dictionary.Add throws on a duplicate key. A second
                                                    ' person who shares a FullName with an earlier one
                                                    ' is therefore dropped.
                                                    If objContactInfos.dicList.ContainsKey(objContactInfo.FullName) = False Then
                                                        Call objContactInfos.dicList.Add(objContactInfo.FullName, objContactInfo)
                                                    End If

                                                End If

                                            End If

                                            lngSubCounter += 1
                                        Loop

                                    End If

                                End If

                            ElseIf objItem.Type = "EX" Or objItem.Type = "SMTP" Then

                                ' Single EX or SMTP entries are converted under Resume Next. This
                                ' follows the same rule as list members: the dictionary is checked
                                ' first, and the first contact with a given FullName is kept.
                                On Error Resume Next
                                objContactInfo = GetContactInfoFromGALUser(objItem)

                                Call Err.Clear()

                                If Not objContactInfo Is Nothing Then

                                    If objContactInfos.dicList.ContainsKey(objContactInfo.FullName) = False Then
                                        Call objContactInfos.dicList.Add(objContactInfo.FullName, objContactInfo)
                                    End If

                                End If

                            End If

                            On Error Resume Next
                            ' Each entry's cleanup is called right after it is used, under Resume
                            ' Next, because objItem may be Nothing or may not support the call.
                            Call objItem.cleanup

                            Call Err.Clear()

                        End If

                        lngCounter += 1
                    Loop

                    Return objContactInfos

                End If

            End If

        End If
' L2 is the shared exit both when nothing was returned and after the handler. Because no Return
' runs on this path, the caller gets Nothing after the COM references are released.
L2:

        objItems = Nothing
        objItem = Nothing
        objMembers = Nothing
        objMember = Nothing

        Call Err.Clear()

        Exit Function
L3:
        ' The handler receives the live Err object and a routine label. Resume L2 then clears the
        ' error state and leaves through the cleanup block, so the caller sees Nothing and no
        ' exception.
        Call subGlobalErrorHandler(Err, Erl, "PickContacts.GetUsersFromGAL_RDO", "")
        Resume L2

    End Function

    ''' <summary>
    ''' Opens a multi-select picker and returns a cTechnicians that is created up front. The caller
    ''' always gets a collection, which is empty when nothing is picked or when StartRdoSession
    ''' fails.
    ''' </summary>
    Public Function GetTechniciansFromGAL() As Object
        Dim objItems As Object = Nothing
        Dim objItem As Object = Nothing
        Dim objMembers As Object = Nothing
        Dim objMember As Object = Nothing
        Dim lngCounter As Integer
        Dim lngSubCounter As Integer

        Dim objListCollection As cTechnicians = New cTechnicians

        ' The L2 handler only covers StartRdoSession. From the next On Error Resume Next to the
        ' end of the function, failures are skipped, so a bad item or member leaves its variable
        ' as it was and the loop continues.
        On Error GoTo L2

        StartRdoSession()

        On Error Resume Next
        ' False allows more than one address to be picked. The first recipient well is labelled
        ' with LANG_ADD and the other two labels are empty.
        objItems = objRdoSession.AddressBook.ShowAddressBook(, "Choose Technicians", False, True, 1, LANG_ADD, "", "")

        If Not objItems Is Nothing Then

            If objItems.Count > 0 Then

                ' The For loop evaluates objItems.Count once, at the start, and indexes from 1.
                For lngCounter = 1 To objItems.Count

                    objItem = objItems.Item(lngCounter).AddressEntry

                    If Not objItem Is Nothing Then


                        ' The dispatch follows the same rule as GetUsersFromGAL_RDO. Lists are
                        ' opened one level, EX and SMTP entries are added directly, and other
                        ' types are ignored.
                        If objItem.Type = "MAPIPDL" Then

                            objMembers = objItem.Members

                            If objMembers IsNot Nothing Then

                                If objMembers.Count > 0 Then

                                    For lngSubCounter = 1 To objMembers.Count

                                        objMember = objMembers.Item(lngSubCounter)

                                        ' AddTechnicianToList receives the collection by
                                        ' reference. It drops technicians with an empty name and
                                        ' any name already present, so the same person reached
                                        ' through two lists is kept once.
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

        ' The cleanup block runs both after the normal loop and after the handler's Resume. Resume
        ' Next keeps the cleanup call on objItem from failing when objItem is Nothing.
        objItems = Nothing

        On Error Resume Next
        Call objItem.cleanup
        Call Err.Clear()

        objItem = Nothing
        objMembers = Nothing
        objMember = Nothing

        Return objListCollection

        Exit Function
L2:
        ' This is reached only when StartRdoSession fails. Resume L0 then returns the still-empty
        ' objListCollection instead of raising.
        Call subGlobalErrorHandler(Err, Erl, "modImportUsers.GetTechniciansFromGAL", "")

        Resume L0

    End Function

    ''' <summary>
    ''' The list is passed ByRef, so a Nothing list is replaced here and the caller's variable then
    ''' points to the new collection. Technicians are keyed by Name.
    ''' </summary>
    Private Sub AddTechnicianToList(ByRef objList As cTechnicians, objUser As Object)
        Dim objTechnician As cTechnician

        On Error GoTo L1

        ' TechnicianFromOutlookContact returns Nothing when it hits an error. It returns a
        ' technician with Name unset when the entry gives no data, so both cases are filtered
        ' here.
        objTechnician = TechnicianFromOutlookContact(objUser)

        If Not objTechnician Is Nothing Then

            ' A Name that is Nothing compares equal to "" in a Visual Basic string comparison, so
            ' such technicians are skipped here as well.
            If objTechnician.Name <> "" Then

                If objList Is Nothing Then
                    objList = New cTechnicians
                End If

                ' The key is tested before Add because Dictionary.Add throws on a duplicate key.
                ' The first technician seen with a given Name is the one kept.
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
    ''' Builds a technician holding only Name, Email and Mobile. On success it always returns a
    ''' cTechnician, whose fields stay unset if the entry is Nothing or GetContact yields nothing.
    ''' An error sends control to L1 and then L0, which returns Nothing.
    ''' </summary>
    Public Function TechnicianFromOutlookContact(ByRef objAddressEntry As Object) As cTechnician
        Dim objCurrUser As cTechnician = Nothing
        Dim objOutlookContact As Object = Nothing
        Dim objContactInfo As cContact = Nothing

        On Error GoTo L1

        objCurrUser = New cTechnician

        If Not objAddressEntry Is Nothing Then

            If objAddressEntry.Type = "EX" Then
                ' For Exchange entries, the result of GetSMTPAddressFromEX is used only when it
                ' carries a non-empty Email. Otherwise the entry's own Name and a fixed property
                ' tag supply the values, and Mobile is left unset in that fallback.
                objContactInfo = GetSMTPAddressFromEX(objAddressEntry)

                With objCurrUser
                    If Not objContactInfo Is Nothing Then
                        If objContactInfo.Email <> "" Then
                            .Name = objContactInfo.FullName
                            .Email = objContactInfo.Email
                            .Mobile = objContactInfo.MobileTelephoneNumber
                        Else
                            .Name = objAddressEntry.Name
                            .Email = objAddressEntry.Fields(&H39FE001E)
                        End If
                    Else
                        .Name = objAddressEntry.Name
                        .Email = objAddressEntry.Fields(&H39FE001E)
                    End If
                End With

            Else

                ' Non-EX entries, such as SMTP, are read through GetContact. When that returns
                ' Nothing the technician keeps its defaults, and AddTechnicianToList then drops it
                ' if Name is empty.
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

' L0 is reached only through the handler's Resume. Clearing objCurrUser there makes the function
' return Nothing after an error.
L0:

        objCurrUser = Nothing

        objOutlookContact = Nothing

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "ImportContacts.MemberFromOutlookContact", "")

        Resume L0

    End Function

    ''' <summary>
    ''' Takes the entry ByVal and always returns objContactInfo through L0. Resume Next is set right
    ''' after the constructor, so the L2 handler covers only New cContact. From then on each failing
    ''' property read skips just that assignment and conversion carries on.
    ''' </summary>
    Private Function GetContactInfoFromGALUser(ByVal objAddressEntry As Object) As cContact

        Dim objOutlookContact As Object = Nothing
        Dim objContactInfo As cContact = Nothing

        On Error GoTo L2

        ' This fresh cContact is the result for non-EX entries. For a Nothing entry it is returned
        ' with no fields set and no ContactNumber.
        objContactInfo = New cContact

        On Error Resume Next
        If Not objAddressEntry Is Nothing Then

            If objAddressEntry.Type = "EX" Then

                ' For EX entries the GetSMTPAddressFromEX result replaces the fresh contact. The
                ' property-tag reads below run only when its Email is empty; otherwise its own
                ' field values are kept unchanged.
                objContactInfo = GetSMTPAddressFromEX(objAddressEntry)
                With objContactInfo
                    If .Email = "" Then
                        .FullName = objAddressEntry.Name
                        ' Three property tags are tried in order, each trimmed, and the first
                        ' non-empty one becomes Email. If all three are blank, Email stays empty
                        ' and the other fields are still copied.
                        .Email = Trim(objAddressEntry.Fields(&H39FE001E))

                        If .Email = "" Then
                            .Email = Trim(objAddressEntry.Fields(&H800F101E))

                            If .Email = "" Then
                                .Email = Trim(objAddressEntry.Fields(&HC1F001E))
                            End If
                        End If
                        ' The remaining fields are copied from named property tags. Under Resume
                        ' Next, a tag the entry lacks or cannot read leaves that property with
                        ' whatever value GetSMTPAddressFromEX had set.
                        .Company = objAddressEntry.Fields(PR_COMPANY_NAME)
                        .Account = objAddressEntry.Fields(PR_ACCOUNT)
                        .Anniversary = objAddressEntry.Fields(PR_WEDDING_ANNIVERSARY)
                        .AssistantName = objAddressEntry.Fields(PR_ASSISTANT)
                        .AssistantTelephoneNumber = objAddressEntry.Fields(PR_ASSISTANT_TELEPHONE_NUMBER)
                        .Birthday = objAddressEntry.Fields(PR_BIRTHDAY)
                        .Body = objAddressEntry.Fields(PR_BODY)
                        .BusinessAddressCity = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_CITY)
                        .BusinessAddressCountry = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_COUNTRY)
                        .BusinessAddressPostalCode = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_POSTAL_CODE)
                        .BusinessAddressPostOfficeBox = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_POST_OFFICE_BOX)
                        .BusinessAddressState = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_STATE_OR_PROVINCE)
                        .BusinessAddressStreet = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_STREET)
                        .BusinessFaxNumber = objAddressEntry.Fields(PR_BUSINESS_FAX_NUMBER)
                        .BusinessHomePage = objAddressEntry.Fields(PR_BUSINESS_HOME_PAGE)
                        .BusinessTelephoneNumber = objAddressEntry.Fields(PR_BUSINESS_TELEPHONE_NUMBER)
                        .Business2TelephoneNumber = objAddressEntry.Fields(PR_BUSINESS2_TELEPHONE_NUMBER)
                        .CallbackTelephoneNumber = objAddressEntry.Fields(PR_CALLBACK_TELEPHONE_NUMBER)
                        .CarTelephoneNumber = objAddressEntry.Fields(PR_CAR_TELEPHONE_NUMBER)
                        .Children = objAddressEntry.Fields(PR_CHILDRENS_NAMES)
                        .CompanyMainTelephoneNumber = objAddressEntry.Fields(PR_COMPANY_MAIN_PHONE_NUMBER)
                        .ComputerNetworkName = objAddressEntry.Fields(PR_COMPUTER_NETWORK_NAME)
                        .CreationTime = objAddressEntry.Fields(PR_CREATION_TIME)
                        .CustomerID = objAddressEntry.Fields(PR_CUSTOMER_ID)
                        .Department = objAddressEntry.Fields(PR_DEPARTMENT_NAME)
                        .Email1Address = objAddressEntry.Fields(PR_EMAIL_ADDRESS)
                        .Email1AddressType = objAddressEntry.Fields(PR_ADDRTYPE)
                        .Email1DisplayName = objAddressEntry.Fields(&H39FF001E)
                        .FTPSite = objAddressEntry.Fields(PR_FTP_SITE)
                        .GovernmentIDNumber = objAddressEntry.Fields(PR_GOVERNMENT_ID_NUMBER)
                        .Hobby = objAddressEntry.Fields(PR_HOBBIES)
                        .Home2TelephoneNumber = objAddressEntry.Fields(PR_HOME2_TELEPHONE_NUMBER)
                        .HomeAddressCity = objAddressEntry.Fields(PR_HOME_ADDRESS_CITY)
                        .HomeAddressCountry = objAddressEntry.Fields(PR_HOME_ADDRESS_COUNTRY)
                        .HomeAddressPostalCode = objAddressEntry.Fields(PR_HOME_ADDRESS_POSTAL_CODE)
                        .HomeAddressPostOfficeBox = objAddressEntry.Fields(PR_HOME_ADDRESS_POST_OFFICE_BOX)
                        .HomeAddressState = objAddressEntry.Fields(PR_HOME_ADDRESS_STATE_OR_PROVINCE)
                        .HomeAddressStreet = objAddressEntry.Fields(PR_HOME_ADDRESS_STREET)
                        .HomeFaxNumber = objAddressEntry.Fields(PR_HOME_FAX_NUMBER)
                        .HomeTelephoneNumber = objAddressEntry.Fields(PR_HOME_TELEPHONE_NUMBER)
                        .Initials = objAddressEntry.Fields(PR_INITIALS)
                        .ISDNNumber = objAddressEntry.Fields(PR_ISDN_NUMBER)
                        .JobTitle = objAddressEntry.Fields(PR_TITLE)
                        .Language = objAddressEntry.Fields(&H81780003)
                        .LastModificationTime = objAddressEntry.Fields(PR_LAST_MODIFICATION_TIME)
                        .MailingAddress = objAddressEntry.Fields(PR_POSTAL_ADDRESS)
                        .MailingAddressPostalCode = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_POSTAL_CODE)
                        .ManagerName = objAddressEntry.Fields(PR_MANAGER_NAME)
                        .MessageClass = objAddressEntry.Fields(PR_MESSAGE_CLASS)
                        .MiddleName = objAddressEntry.Fields(PR_MIDDLE_NAME)
                        .MobileTelephoneNumber = objAddressEntry.Fields(PR_CELLULAR_TELEPHONE_NUMBER)
                        .NickName = objAddressEntry.Fields(PR_NICKNAME)
                        .OfficeLocation = objAddressEntry.Fields(PR_OFFICE_LOCATION)
                        .OrganizationalIDNumber = objAddressEntry.Fields(PR_ORGANIZATIONAL_ID_NUMBER)
                        .OtherAddressCity = objAddressEntry.Fields(PR_OTHER_ADDRESS_CITY)
                        .OtherAddressCountry = objAddressEntry.Fields(PR_OTHER_ADDRESS_COUNTRY)
                        .OtherAddressPostalCode = objAddressEntry.Fields(PR_OTHER_ADDRESS_POSTAL_CODE)
                        .OtherAddressPostOfficeBox = objAddressEntry.Fields(PR_OTHER_ADDRESS_POST_OFFICE_BOX)
                        .OtherAddressState = objAddressEntry.Fields(PR_OTHER_ADDRESS_STATE_OR_PROVINCE)
                        .OtherAddressStreet = objAddressEntry.Fields(PR_OTHER_ADDRESS_STREET)
                        .OtherTelephoneNumber = objAddressEntry.Fields(PR_OTHER_TELEPHONE_NUMBER)
                        .PagerNumber = objAddressEntry.Fields(PR_PAGER_TELEPHONE_NUMBER)
                        .PersonalHomePage = objAddressEntry.Fields(PR_PERSONAL_HOME_PAGE)
                        .PrimaryTelephoneNumber = objAddressEntry.Fields(PR_PRIMARY_TELEPHONE_NUMBER)
                        .Profession = objAddressEntry.Fields(PR_PROFESSION)
                        .RadioTelephoneNumber = objAddressEntry.Fields(PR_RADIO_TELEPHONE_NUMBER)
                        .ReferredBy = objAddressEntry.Fields(PR_REFERRED_BY_NAME)
                        .Spouse = objAddressEntry.Fields(PR_SPOUSE_NAME)
                        .Subject = objAddressEntry.Fields(PR_SUBJECT)
                        .Suffix = objAddressEntry.Fields(&H8C44001E)
                        .TelexNumber = objAddressEntry.Fields(PR_TELEX_NUMBER)
                        .Title = objAddressEntry.Fields(PR_TITLE)
                        .TTYTDDTelephoneNumber = objAddressEntry.Fields(PR_TTYTDD_PHONE_NUMBER)
                    End If
                End With

            Else
                ' Non-EX entries use the contact returned by GetContact, and nothing is copied
                ' when it returns Nothing.
                objOutlookContact = objAddressEntry.GetContact

                If Not objOutlookContact Is Nothing Then

                    With objContactInfo
                        ' Email takes the first trimmed non-blank value from Email1, Email2 and
                        ' Email3. For example, Email1 "  " and Email2 "x" give Email "x".
                        .Email = Trim(objOutlookContact.Email1Address)

                        If .Email = "" Then
                            .Email = Trim(objOutlookContact.Email2Address)
                        End If

                        If .Email = "" Then
                            .Email = Trim(objOutlookContact.Email3Address)
                        End If

                        ' The bulk copy below keeps Email1Address, Email2Address and Email3Address
                        ' untrimmed, apart from the chosen Email. Each read that fails is skipped
                        ' on its own.
                        .FullName = objOutlookContact.FullName
                        .Company = objOutlookContact.CompanyName
                        .Account = objOutlookContact.Account
                        .Anniversary = objOutlookContact.Anniversary
                        .AssistantName = objOutlookContact.AssistantName
                        .AssistantTelephoneNumber = objOutlookContact.AssistantTelephoneNumber
                        .BillingInformation = objOutlookContact.BillingInformation
                        .Birthday = objOutlookContact.Birthday
                        .Body = objOutlookContact.Body
                        .Business2TelephoneNumber = objOutlookContact.Business2TelephoneNumber
                        .BusinessAddress = objOutlookContact.BusinessAddress
                        .BusinessAddressCity = objOutlookContact.BusinessAddressCity
                        .BusinessAddressCountry = objOutlookContact.BusinessAddressCountry
                        .BusinessAddressPostalCode = objOutlookContact.BusinessAddressPostalCode
                        .BusinessAddressPostOfficeBox = objOutlookContact.BusinessAddressPostOfficeBox
                        .BusinessAddressState = objOutlookContact.BusinessAddressState
                        .BusinessAddressStreet = objOutlookContact.BusinessAddressStreet
                        .BusinessCardLayoutXml = .BusinessCardLayoutXml
                        .BusinessCardType = objOutlookContact.BusinessCardType
                        .BusinessFaxNumber = objOutlookContact.BusinessFaxNumber
                        .BusinessHomePage = objOutlookContact.BusinessHomePage
                        .BusinessTelephoneNumber = objOutlookContact.BusinessTelephoneNumber
                        .CallbackTelephoneNumber = objOutlookContact.CallbackTelephoneNumber
                        .CarTelephoneNumber = objOutlookContact.CarTelephoneNumber
                        .Categories = objOutlookContact.Categories
                        .Children = objOutlookContact.Children
                        .Companies = objOutlookContact.Companies
                        .CompanyAndFullName = objOutlookContact.CompanyAndFullName
                        .CompanyLastFirstNoSpace = objOutlookContact.CompanyLastFirstNoSpace
                        .CompanyLastFirstSpaceOnly = objOutlookContact.CompanyLastFirstSpaceOnly
                        .CompanyMainTelephoneNumber = objOutlookContact.CompanyMainTelephoneNumber
                        .ComputerNetworkName = objOutlookContact.ComputerNetworkName
                        .CreationTime = objOutlookContact.CreationTime
                        .CustomerID = objOutlookContact.CustomerID
                        .Department = objOutlookContact.Department
                        .Email1Address = objOutlookContact.Email1Address
                        .Email1AddressType = objOutlookContact.Email1AddressType
                        .Email1DisplayName = objOutlookContact.Email1DisplayName
                        .Email1EntryID = objOutlookContact.Email1EntryID
                        .Email2Address = objOutlookContact.Email2Address
                        .Email2AddressType = objOutlookContact.Email2AddressType
                        .Email2DisplayName = objOutlookContact.Email2DisplayName
                        .Email2EntryID = objOutlookContact.Email2EntryID
                        .Email3Address = objOutlookContact.Email3Address
                        .Email3AddressType = objOutlookContact.Email3AddressType
                        .Email3DisplayName = objOutlookContact.Email3DisplayName
                        .Email3EntryID = objOutlookContact.Email3EntryID
                        .EntryID = objOutlookContact.EntryID
                        .FileAs = objOutlookContact.FileAs
                        .FirstName = objOutlookContact.FirstName
                        .FTPSite = objOutlookContact.FTPSite
                        .FullNameAndCompany = objOutlookContact.FullNameAndCompany
                        .GovernmentIDNumber = objOutlookContact.GovernmentIDNumber
                        .Hobby = objOutlookContact.Hobby
                        .Home2TelephoneNumber = objOutlookContact.Home2TelephoneNumber
                        .HomeAddress = objOutlookContact.HomeAddress
                        .HomeAddressCity = objOutlookContact.HomeAddressCity
                        .HomeAddressCountry = objOutlookContact.HomeAddressCountry
                        .HomeAddressPostalCode = objOutlookContact.HomeAddressPostalCode
                        .HomeAddressPostOfficeBox = objOutlookContact.HomeAddressPostOfficeBox
                        .HomeAddressState = objOutlookContact.HomeAddressState
                        .HomeAddressStreet = objOutlookContact.HomeAddressStreet
                        .HomeFaxNumber = objOutlookContact.HomeFaxNumber
                        .HomeTelephoneNumber = objOutlookContact.HomeTelephoneNumber
                        .IMAddress = objOutlookContact.IMAddress
                        .Initials = objOutlookContact.Initials
                        .ISDNNumber = objOutlookContact.ISDNNumber
                        .JobTitle = objOutlookContact.JobTitle
                        .Language = objOutlookContact.Language
                        .LastFirstAndSuffix = objOutlookContact.LastFirstAndSuffix
                        .LastFirstNoSpace = objOutlookContact.LastFirstNoSpace
                        .LastFirstNoSpaceAndSuffix = objOutlookContact.LastFirstNoSpaceAndSuffix
                        .LastFirstNoSpaceCompany = objOutlookContact.LastFirstNoSpaceCompany
                        .LastFirstSpaceOnly = objOutlookContact.LastFirstSpaceOnly
                        .LastFirstSpaceOnlyCompany = objOutlookContact.LastFirstSpaceOnlyCompany
                        .LastModificationTime = objOutlookContact.LastModificationTime
                        .LastName = objOutlookContact.LastName
                        .LastNameAndFirstName = objOutlookContact.LastNameAndFirstName
                        .MailingAddress = objOutlookContact.MailingAddress
                        .MailingAddressCity = objOutlookContact.MailingAddressCity
                        .MailingAddressCountry = objOutlookContact.MailingAddressCountry
                        .MailingAddressPostalCode = objOutlookContact.MailingAddressPostalCode
                        .MailingAddressPostOfficeBox = objOutlookContact.MailingAddressPostOfficeBox
                        .MailingAddressState = objOutlookContact.MailingAddressState
                        .MailingAddressStreet = objOutlookContact.MailingAddressStreet
                        .ManagerName = objOutlookContact.ManagerName
                        .MessageClass = objOutlookContact.MessageClass
                        .MiddleName = objOutlookContact.MiddleName
                        .Mileage = objOutlookContact.Mileage
                        .MobileTelephoneNumber = objOutlookContact.MobileTelephoneNumber
                        .NetMeetingAlias = objOutlookContact.NetMeetingAlias
                        .NetMeetingServer = objOutlookContact.NetMeetingServer
                        .NickName = objOutlookContact.NickName
                        .OfficeLocation = objOutlookContact.OfficeLocation
                        .OrganizationalIDNumber = objOutlookContact.OrganizationalIDNumber
                        .OtherAddress = objOutlookContact.OtherAddress
                        .OtherAddressCity = objOutlookContact.OtherAddressCity
                        .OtherAddressCountry = objOutlookContact.OtherAddressCountry
                        .OtherAddressPostalCode = objOutlookContact.OtherAddressPostalCode
                        .OtherAddressPostOfficeBox = objOutlookContact.OtherAddressPostOfficeBox
                        .OtherAddressState = objOutlookContact.OtherAddressState
                        .OtherAddressStreet = objOutlookContact.OtherAddressStreet
                        .OtherFaxNumber = objOutlookContact.OtherFaxNumber
                        .OtherTelephoneNumber = objOutlookContact.OtherTelephoneNumber
                        .PagerNumber = objOutlookContact.PagerNumber
                        .PersonalHomePage = objOutlookContact.PersonalHomePage
                        .PrimaryTelephoneNumber = objOutlookContact.PrimaryTelephoneNumber
                        .Profession = objOutlookContact.Profession
                        .RadioTelephoneNumber = objOutlookContact.RadioTelephoneNumber
                        .ReferredBy = objOutlookContact.ReferredBy
                        .Spouse = objOutlookContact.Spouse
                        .Subject = objOutlookContact.Subject
                        .Suffix = objOutlookContact.Suffix
                        .TaskCompletedDate = objOutlookContact.TaskCompletedDate
                        .TaskDueDate = objOutlookContact.TaskDueDate
                        .TaskStartDate = objOutlookContact.TaskStartDate
                        .TaskSubject = objOutlookContact.TaskSubject
                        .TelexNumber = objOutlookContact.TelexNumber
                        .Title = objOutlookContact.Title
                        .TTYTDDTelephoneNumber = objOutlookContact.TTYTDDTelephoneNumber
                        .User1 = objOutlookContact.User1
                        .User2 = objOutlookContact.User2
                        .User3 = objOutlookContact.User3
                        .User4 = objOutlookContact.User4
                        .WebPage = objOutlookContact.WebPage
                        .YomiCompanyName = objOutlookContact.YomiCompanyName
                        .YomiFirstName = objOutlookContact.YomiFirstName
                        .YomiLastName = objOutlookContact.YomiLastName

                    End With

                End If

            End If

            ' ContactNumber is chosen for every non-Nothing entry, whichever branch filled the
            ' contact. The team setting names the field to use. There is no Case Else, so a
            ' setting that matches none of the cases leaves strPhone as "" and falls into the
            ' fallback chain.
            Dim strPhone As String = ""

            With objContactInfo

                Select Case objTeamSettings.intCallerContactDataFrom

                    Case CallerContact.AssistantTelephoneNumber

                        strPhone = .AssistantTelephoneNumber

                    Case CallerContact.Business2TelephoneNumber

                        strPhone = .Business2TelephoneNumber

                    Case CallerContact.BusinessFaxNumber

                        strPhone = .BusinessFaxNumber

                    Case CallerContact.BusinessTelephoneNumber

                        strPhone = .BusinessTelephoneNumber

                    Case CallerContact.CarTelephoneNumber

                        strPhone = .CarTelephoneNumber

                    Case CallerContact.CompanyMainTelephoneNumber

                        strPhone = .CompanyMainTelephoneNumber

                    Case CallerContact.Home2TelephoneNumber

                        strPhone = .Home2TelephoneNumber

                    Case CallerContact.HomeFaxNumber

                        strPhone = .HomeFaxNumber

                    Case CallerContact.HomeTelephoneNumber

                        strPhone = .HomeTelephoneNumber

                    Case CallerContact.OtherTelephoneNumber

                        strPhone = .OtherTelephoneNumber

                    Case CallerContact.PagerNumber

                        strPhone = .PagerNumber

                    Case CallerContact.PrimaryTelephoneNumber

                        strPhone = .PrimaryTelephoneNumber

                    Case CallerContact.RadioTelephoneNumber

                        strPhone = .RadioTelephoneNumber

                    Case CallerContact.TTYTDDTelephoneNumber

                        strPhone = .TTYTDDTelephoneNumber

                End Select

                ' When the chosen number is blank after Trim, it tries Business, Business2,
                ' Primary, Home, Home2, Car and then Other. Only the test trims the value; the
                ' stored value is not trimmed. For example, with the setting on PagerNumber, pager
                ' "", business " " and business2 "123", ContactNumber becomes "123".
                If Trim(strPhone) = "" Then
                    strPhone = .BusinessTelephoneNumber

                    If Trim(strPhone) = "" Then

                        strPhone = .Business2TelephoneNumber

                        If Trim(strPhone) = "" Then

                            strPhone = .PrimaryTelephoneNumber

                            If Trim(strPhone) = "" Then

                                strPhone = .HomeTelephoneNumber

                                If Trim(strPhone) = "" Then

                                    strPhone = .Home2TelephoneNumber

                                    If Trim(strPhone) = "" Then

                                        strPhone = .CarTelephoneNumber

                                        If Trim(strPhone) = "" Then

                                            strPhone = .OtherTelephoneNumber

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If
                ' If every field in the chain is blank, ContactNumber gets whatever
                ' OtherTelephoneNumber holds, which may be empty or only spaces.
                .ContactNumber = strPhone
            End With

        End If

        ' Clears any error swallowed by Resume Next so it is not left pending in Err for code that
        ' runs after this function returns.
        Call Err.Clear()

L0:
        ' Both the normal path and the handler path arrive here and return objContactInfo. It is
        ' Nothing only if the constructor itself failed.
        objAddressEntry = Nothing

        objOutlookContact = Nothing

        Return objContactInfo

        Exit Function
L2:
        Call subGlobalErrorHandler(Err, Erl, "modImportUsers.GetContactInfoFromGALUser", "")

        Resume L0
    End Function

    ''' <summary>
    ''' A public counterpart of GetContactInfoFromGALUser, with different rules. The EX fallback is
    ''' gated on an empty FullName and uses one untrimmed email tag. Non-EX reads run under the L2
    ''' handler, so one failing property aborts the conversion and the function returns Nothing.
    ''' ContactNumber is taken only from the configured field, with no fallback chain.
    ''' </summary>
    Public Function GetContactInfoFromRDOAddressEntry(objAddressEntry As Object) As cContact
        Dim objOutlookContact As Object = Nothing

        Dim objCurrentContact As cContact = Nothing

        On Error GoTo L2
        objCurrentContact = New cContact

        On Error Resume Next
        If Not objAddressEntry Is Nothing Then

            If objAddressEntry.Type = "EX" Then

                objCurrentContact = GetSMTPAddressFromEX(objAddressEntry)
                With objCurrentContact
                    ' The fallback runs only when GetSMTPAddressFromEX left FullName empty. A
                    ' contact that has a name but no Email keeps its empty Email here, unlike
                    ' GetContactInfoFromGALUser.
                    If .FullName = "" Then
                        .FullName = objAddressEntry.Name
                        ' Only one property tag is read for Email. It is not trimmed and no other
                        ' tag is tried.
                        .Email = objAddressEntry.Fields(&H39FE001E)
                        .Company = objAddressEntry.Fields(PR_COMPANY_NAME)
                        .Account = objAddressEntry.Fields(PR_ACCOUNT)
                        .Anniversary = objAddressEntry.Fields(PR_WEDDING_ANNIVERSARY)
                        .AssistantName = objAddressEntry.Fields(PR_ASSISTANT)
                        .AssistantTelephoneNumber = objAddressEntry.Fields(PR_ASSISTANT_TELEPHONE_NUMBER)
                        .Birthday = objAddressEntry.Fields(PR_BIRTHDAY)
                        .Body = objAddressEntry.Fields(PR_BODY)
                        .BusinessAddressCity = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_CITY)
                        .BusinessAddressCountry = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_COUNTRY)
                        .BusinessAddressPostalCode = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_POSTAL_CODE)
                        .BusinessAddressPostOfficeBox = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_POST_OFFICE_BOX)
                        .BusinessAddressState = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_STATE_OR_PROVINCE)
                        .BusinessAddressStreet = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_STREET)
                        .BusinessFaxNumber = objAddressEntry.Fields(PR_BUSINESS_FAX_NUMBER)
                        .BusinessHomePage = objAddressEntry.Fields(PR_BUSINESS_HOME_PAGE)
                        .BusinessTelephoneNumber = objAddressEntry.Fields(PR_BUSINESS_TELEPHONE_NUMBER)
                        .Business2TelephoneNumber = objAddressEntry.Fields(PR_BUSINESS2_TELEPHONE_NUMBER)
                        .CallbackTelephoneNumber = objAddressEntry.Fields(PR_CALLBACK_TELEPHONE_NUMBER)
                        .CarTelephoneNumber = objAddressEntry.Fields(PR_CAR_TELEPHONE_NUMBER)
                        .Children = objAddressEntry.Fields(PR_CHILDRENS_NAMES)
                        .CompanyMainTelephoneNumber = objAddressEntry.Fields(PR_COMPANY_MAIN_PHONE_NUMBER)
                        .ComputerNetworkName = objAddressEntry.Fields(PR_COMPUTER_NETWORK_NAME)
                        .CreationTime = objAddressEntry.Fields(PR_CREATION_TIME)
                        .CustomerID = objAddressEntry.Fields(PR_CUSTOMER_ID)
                        .Department = objAddressEntry.Fields(PR_DEPARTMENT_NAME)
                        .Email1Address = objAddressEntry.Fields(PR_EMAIL_ADDRESS)
                        .Email1AddressType = objAddressEntry.Fields(PR_ADDRTYPE)
                        .Email1DisplayName = objAddressEntry.Fields(&H39FF001E)
                        .FTPSite = objAddressEntry.Fields(PR_FTP_SITE)
                        .GovernmentIDNumber = objAddressEntry.Fields(PR_GOVERNMENT_ID_NUMBER)
                        .Hobby = objAddressEntry.Fields(PR_HOBBIES)
                        .Home2TelephoneNumber = objAddressEntry.Fields(PR_HOME2_TELEPHONE_NUMBER)
                        .HomeAddressCity = objAddressEntry.Fields(PR_HOME_ADDRESS_CITY)
                        .HomeAddressCountry = objAddressEntry.Fields(PR_HOME_ADDRESS_COUNTRY)
                        .HomeAddressPostalCode = objAddressEntry.Fields(PR_HOME_ADDRESS_POSTAL_CODE)
                        .HomeAddressPostOfficeBox = objAddressEntry.Fields(PR_HOME_ADDRESS_POST_OFFICE_BOX)
                        .HomeAddressState = objAddressEntry.Fields(PR_HOME_ADDRESS_STATE_OR_PROVINCE)
                        .HomeAddressStreet = objAddressEntry.Fields(PR_HOME_ADDRESS_STREET)
                        .HomeFaxNumber = objAddressEntry.Fields(PR_HOME_FAX_NUMBER)
                        .HomeTelephoneNumber = objAddressEntry.Fields(PR_HOME_TELEPHONE_NUMBER)
                        .Initials = objAddressEntry.Fields(PR_INITIALS)
                        .ISDNNumber = objAddressEntry.Fields(PR_ISDN_NUMBER)
                        .JobTitle = objAddressEntry.Fields(PR_TITLE)
                        .Language = objAddressEntry.Fields(&H81780003)
                        .LastModificationTime = objAddressEntry.Fields(PR_LAST_MODIFICATION_TIME)
                        .MailingAddress = objAddressEntry.Fields(PR_POSTAL_ADDRESS)
                        .MailingAddressPostalCode = objAddressEntry.Fields(PR_BUSINESS_ADDRESS_POSTAL_CODE)
                        .ManagerName = objAddressEntry.Fields(PR_MANAGER_NAME)
                        .MessageClass = objAddressEntry.Fields(PR_MESSAGE_CLASS)
                        .MiddleName = objAddressEntry.Fields(PR_MIDDLE_NAME)
                        .MobileTelephoneNumber = objAddressEntry.Fields(PR_CELLULAR_TELEPHONE_NUMBER)
                        .NickName = objAddressEntry.Fields(PR_NICKNAME)
                        .OfficeLocation = objAddressEntry.Fields(PR_OFFICE_LOCATION)
                        .OrganizationalIDNumber = objAddressEntry.Fields(PR_ORGANIZATIONAL_ID_NUMBER)
                        .OtherAddressCity = objAddressEntry.Fields(PR_OTHER_ADDRESS_CITY)
                        .OtherAddressCountry = objAddressEntry.Fields(PR_OTHER_ADDRESS_COUNTRY)
                        .OtherAddressPostalCode = objAddressEntry.Fields(PR_OTHER_ADDRESS_POSTAL_CODE)
                        .OtherAddressPostOfficeBox = objAddressEntry.Fields(PR_OTHER_ADDRESS_POST_OFFICE_BOX)
                        .OtherAddressState = objAddressEntry.Fields(PR_OTHER_ADDRESS_STATE_OR_PROVINCE)
                        .OtherAddressStreet = objAddressEntry.Fields(PR_OTHER_ADDRESS_STREET)
                        .OtherTelephoneNumber = objAddressEntry.Fields(PR_OTHER_TELEPHONE_NUMBER)
                        .PagerNumber = objAddressEntry.Fields(PR_PAGER_TELEPHONE_NUMBER)
                        .PersonalHomePage = objAddressEntry.Fields(PR_PERSONAL_HOME_PAGE)
                        .PrimaryTelephoneNumber = objAddressEntry.Fields(PR_PRIMARY_TELEPHONE_NUMBER)
                        .Profession = objAddressEntry.Fields(PR_PROFESSION)
                        .RadioTelephoneNumber = objAddressEntry.Fields(PR_RADIO_TELEPHONE_NUMBER)
                        .ReferredBy = objAddressEntry.Fields(PR_REFERRED_BY_NAME)
                        .Spouse = objAddressEntry.Fields(PR_SPOUSE_NAME)
                        .Subject = objAddressEntry.Fields(PR_SUBJECT)
                        .Suffix = objAddressEntry.Fields(&H8C44001E)
                        .TelexNumber = objAddressEntry.Fields(PR_TELEX_NUMBER)
                        .Title = objAddressEntry.Fields(PR_TITLE)
                        .TTYTDDTelephoneNumber = objAddressEntry.Fields(PR_TTYTDD_PHONE_NUMBER)
                    End If
                End With

            Else
                objOutlookContact = objAddressEntry.GetContact

                If Not objOutlookContact Is Nothing Then

                    ' From here on most reads use the L2 handler instead of Resume Next. An
                    ' exception from any ContactItem property read jumps to L2 and then L1, which
                    ' skips the Return, so the caller gets Nothing.
                    On Error GoTo L2

                    With objCurrentContact
                        .Email = Trim(objOutlookContact.Email1Address)

                        If .Email = "" Then
                            .Email = Trim(objOutlookContact.Email2Address)
                        End If

                        If .Email = "" Then
                            .Email = Trim(objOutlookContact.Email3Address)
                        End If

                        .FullName = objOutlookContact.FullName
                        .Company = objOutlookContact.CompanyName

                        ' ContactAccount is the only read allowed to fail quietly. The handler is
                        ' restored immediately after it.
                        On Error Resume Next
                        .Account = objOutlookContact.ContactAccount

                        On Error GoTo L2
                        .Anniversary = objOutlookContact.Anniversary
                        .AssistantName = objOutlookContact.AssistantName
                        .AssistantTelephoneNumber = objOutlookContact.AssistantTelephoneNumber
                        .BillingInformation = objOutlookContact.BillingInformation
                        .Birthday = objOutlookContact.Birthday
                        .Body = objOutlookContact.Body
                        .Business2TelephoneNumber = objOutlookContact.Business2TelephoneNumber
                        .BusinessAddress = objOutlookContact.BusinessAddress
                        .BusinessAddressCity = objOutlookContact.BusinessAddressCity
                        .BusinessAddressCountry = objOutlookContact.BusinessAddressCountry
                        .BusinessAddressPostalCode = objOutlookContact.BusinessAddressPostalCode
                        .BusinessAddressPostOfficeBox = objOutlookContact.BusinessAddressPostOfficeBox
                        .BusinessAddressState = objOutlookContact.BusinessAddressState
                        .BusinessAddressStreet = objOutlookContact.BusinessAddressStreet
                        .BusinessCardLayoutXml = .BusinessCardLayoutXml
                        .BusinessCardType = objOutlookContact.BusinessCardType
                        .BusinessFaxNumber = objOutlookContact.BusinessFaxNumber
                        .BusinessHomePage = objOutlookContact.BusinessHomePage
                        .BusinessTelephoneNumber = objOutlookContact.BusinessTelephoneNumber
                        .CallbackTelephoneNumber = objOutlookContact.CallbackTelephoneNumber
                        .CarTelephoneNumber = objOutlookContact.CarTelephoneNumber
                        .Categories = objOutlookContact.Categories
                        .Children = objOutlookContact.Children
                        .Companies = objOutlookContact.Companies
                        .CompanyAndFullName = objOutlookContact.CompanyAndFullName
                        .CompanyLastFirstNoSpace = objOutlookContact.CompanyLastFirstNoSpace
                        .CompanyLastFirstSpaceOnly = objOutlookContact.CompanyLastFirstSpaceOnly
                        .CompanyMainTelephoneNumber = objOutlookContact.CompanyMainTelephoneNumber
                        .ComputerNetworkName = objOutlookContact.ComputerNetworkName
                        .CreationTime = objOutlookContact.CreationTime
                        .CustomerID = objOutlookContact.CustomerID
                        .Department = objOutlookContact.Department
                        .Email1Address = objOutlookContact.Email1Address
                        .Email1AddressType = objOutlookContact.Email1AddressType
                        .Email1DisplayName = objOutlookContact.Email1DisplayName
                        .Email1EntryID = objOutlookContact.Email1EntryID
                        .Email2Address = objOutlookContact.Email2Address
                        .Email2AddressType = objOutlookContact.Email2AddressType
                        .Email2DisplayName = objOutlookContact.Email2DisplayName
                        .Email2EntryID = objOutlookContact.Email2EntryID
                        .Email3Address = objOutlookContact.Email3Address
                        .Email3AddressType = objOutlookContact.Email3AddressType
                        .Email3DisplayName = objOutlookContact.Email3DisplayName
                        .Email3EntryID = objOutlookContact.Email3EntryID
                        .EntryID = objOutlookContact.EntryID
                        .FileAs = objOutlookContact.FileAs
                        .FirstName = objOutlookContact.FirstName
                        .FTPSite = objOutlookContact.FTPSite
                        .FullNameAndCompany = objOutlookContact.FullNameAndCompany
                        .GovernmentIDNumber = objOutlookContact.GovernmentIDNumber
                        .Hobby = objOutlookContact.Hobby
                        .Home2TelephoneNumber = objOutlookContact.Home2TelephoneNumber
                        .HomeAddress = objOutlookContact.HomeAddress
                        .HomeAddressCity = objOutlookContact.HomeAddressCity
                        .HomeAddressCountry = objOutlookContact.HomeAddressCountry
                        .HomeAddressPostalCode = objOutlookContact.HomeAddressPostalCode
                        .HomeAddressPostOfficeBox = objOutlookContact.HomeAddressPostOfficeBox
                        .HomeAddressState = objOutlookContact.HomeAddressState
                        .HomeAddressStreet = objOutlookContact.HomeAddressStreet
                        .HomeFaxNumber = objOutlookContact.HomeFaxNumber
                        .HomeTelephoneNumber = objOutlookContact.HomeTelephoneNumber
                        .IMAddress = objOutlookContact.IMAddress
                        .Initials = objOutlookContact.Initials
                        .ISDNNumber = objOutlookContact.ISDNNumber
                        .JobTitle = objOutlookContact.JobTitle
                        .Language = objOutlookContact.Language
                        .LastFirstAndSuffix = objOutlookContact.LastFirstAndSuffix
                        .LastFirstNoSpace = objOutlookContact.LastFirstNoSpace
                        .LastFirstNoSpaceAndSuffix = objOutlookContact.LastFirstNoSpaceAndSuffix
                        .LastFirstNoSpaceCompany = objOutlookContact.LastFirstNoSpaceCompany
                        .LastFirstSpaceOnly = objOutlookContact.LastFirstSpaceOnly
                        .LastFirstSpaceOnlyCompany = objOutlookContact.LastFirstSpaceOnlyCompany
                        .LastModificationTime = objOutlookContact.LastModificationTime
                        .LastName = objOutlookContact.LastName
                        .LastNameAndFirstName = objOutlookContact.LastNameAndFirstName
                        .MailingAddress = objOutlookContact.MailingAddress
                        .MailingAddressCity = objOutlookContact.MailingAddressCity
                        .MailingAddressCountry = objOutlookContact.MailingAddressCountry
                        .MailingAddressPostalCode = objOutlookContact.MailingAddressPostalCode
                        .MailingAddressPostOfficeBox = objOutlookContact.MailingAddressPostOfficeBox
                        .MailingAddressState = objOutlookContact.MailingAddressState
                        .MailingAddressStreet = objOutlookContact.MailingAddressStreet
                        .ManagerName = objOutlookContact.ManagerName
                        .MessageClass = objOutlookContact.MessageClass
                        .MiddleName = objOutlookContact.MiddleName
                        .Mileage = objOutlookContact.Mileage
                        .MobileTelephoneNumber = objOutlookContact.MobileTelephoneNumber
                        .NetMeetingAlias = objOutlookContact.NetMeetingAlias
                        .NetMeetingServer = objOutlookContact.NetMeetingServer
                        .NickName = objOutlookContact.NickName
                        .OfficeLocation = objOutlookContact.OfficeLocation
                        .OrganizationalIDNumber = objOutlookContact.OrganizationalIDNumber
                        .OtherAddress = objOutlookContact.OtherAddress
                        .OtherAddressCity = objOutlookContact.OtherAddressCity
                        .OtherAddressCountry = objOutlookContact.OtherAddressCountry
                        .OtherAddressPostalCode = objOutlookContact.OtherAddressPostalCode
                        .OtherAddressPostOfficeBox = objOutlookContact.OtherAddressPostOfficeBox
                        .OtherAddressState = objOutlookContact.OtherAddressState
                        .OtherAddressStreet = objOutlookContact.OtherAddressStreet
                        .OtherFaxNumber = objOutlookContact.OtherFaxNumber
                        .OtherTelephoneNumber = objOutlookContact.OtherTelephoneNumber
                        .PagerNumber = objOutlookContact.PagerNumber
                        .PersonalHomePage = objOutlookContact.PersonalHomePage
                        .PrimaryTelephoneNumber = objOutlookContact.PrimaryTelephoneNumber
                        .Profession = objOutlookContact.Profession
                        .RadioTelephoneNumber = objOutlookContact.RadioTelephoneNumber
                        .ReferredBy = objOutlookContact.ReferredBy
                        .Spouse = objOutlookContact.Spouse
                        .Subject = objOutlookContact.Subject
                        .Suffix = objOutlookContact.Suffix
                        .TelexNumber = objOutlookContact.TelexNumber
                        .Title = objOutlookContact.Title
                        .TTYTDDTelephoneNumber = objOutlookContact.TTYTDDTelephoneNumber
                        .User1 = objOutlookContact.User1
                        .User2 = objOutlookContact.User2
                        .User3 = objOutlookContact.User3
                        .User4 = objOutlookContact.User4
                        .WebPage = objOutlookContact.WebPage
                        .YomiCompanyName = objOutlookContact.YomiCompanyName
                        .YomiFirstName = objOutlookContact.YomiFirstName
                        .YomiLastName = objOutlookContact.YomiLastName

                    End With

                End If

            End If

            ' ContactNumber is copied straight from the configured field, even when that field is
            ' blank. For example, with the setting on PagerNumber and an empty pager,
            ' ContactNumber is empty. A setting that matches no case leaves ContactNumber
            ' unchanged.
            With objCurrentContact

                Select Case objTeamSettings.intCallerContactDataFrom

                    Case CallerContact.AssistantTelephoneNumber

                        .ContactNumber = .AssistantTelephoneNumber

                    Case CallerContact.Business2TelephoneNumber

                        .ContactNumber = .Business2TelephoneNumber

                    Case CallerContact.BusinessFaxNumber

                        .ContactNumber = .BusinessFaxNumber

                    Case CallerContact.BusinessTelephoneNumber

                        .ContactNumber = .BusinessTelephoneNumber

                    Case CallerContact.CarTelephoneNumber

                        .ContactNumber = .CarTelephoneNumber

                    Case CallerContact.CompanyMainTelephoneNumber

                        .ContactNumber = .CompanyMainTelephoneNumber

                    Case CallerContact.Home2TelephoneNumber

                        .ContactNumber = .Home2TelephoneNumber

                    Case CallerContact.HomeFaxNumber

                        .ContactNumber = .HomeFaxNumber

                    Case CallerContact.HomeTelephoneNumber

                        .ContactNumber = .HomeTelephoneNumber

                    Case CallerContact.OtherTelephoneNumber

                        .ContactNumber = .OtherTelephoneNumber

                    Case CallerContact.PagerNumber

                        .ContactNumber = .PagerNumber

                    Case CallerContact.PrimaryTelephoneNumber

                        .ContactNumber = .PrimaryTelephoneNumber

                    Case CallerContact.RadioTelephoneNumber

                        .ContactNumber = .RadioTelephoneNumber

                    Case CallerContact.TTYTDDTelephoneNumber

                        .ContactNumber = .TTYTDDTelephoneNumber

                End Select

            End With

        End If

        ' This Return is the normal exit. L1 is reached only from the handler, and then the
        ' function ends without returning the contact.
        Return objCurrentContact

L1:
        objAddressEntry = Nothing

        objOutlookContact = Nothing

        Exit Function
L2:
        ' After logging, Resume L1 clears the error and exits with no Return executed, so the
        ' caller receives Nothing instead of an exception.
        Call subGlobalErrorHandler(Err, Erl, "ImportUsers.GetContactInfoFromRDOAddressEntry", "")

        Resume L1
    End Function

End Module
