''' <summary>
''' People behind Redemption address entries and recipients: name, SMTP address, company and
''' telephone numbers, for Exchange (EX) entries as for plain SMTP ones.
''' </summary>
Public Module mAddressEntries

    ' MAPI property tags (string, ANSI) read from address entries.
    Public Const PR_HOME_TELEPHONE_NUMBER_A As Integer = &H3A09001E
    Public Const PR_OFFICE_TELEPHONE_NUMBER_A As Integer = &H3A08001E

    ''' <summary>The person of an Exchange address entry, with its SMTP address.</summary>
    Public Function GetSMTPAddressFromEX(ByVal objAddressEntry As Object) As cContact
        Return GetContactInfoFromRDOAddressEntry(objAddressEntry)
    End Function

    ''' <summary>The recipient's SMTP address (also given in strSMTPAddress).</summary>
    Public Function GetSMTPAddressFromRecipient(ByVal objRecipient As Object, ByRef strSMTPAddress As String) As String
        Dim objContact As cContact = Nothing
        strSMTPAddress = ""
        On Error Resume Next
        objContact = GetContactInfoFromRDOAddressEntry(objRecipient.AddressEntry)
        If objContact IsNot Nothing Then strSMTPAddress = objContact.Email
        If strSMTPAddress = "" AndAlso InStr(CStr(objRecipient.Address & ""), "@") > 0 Then strSMTPAddress = CStr(objRecipient.Address)
        Err.Clear()
        Return strSMTPAddress
    End Function

    ''' <summary>
    ''' Name, SMTP address, company, address and telephone numbers of an address entry; each value
    ''' the entry lacks stays empty.
    ''' </summary>
    Public Function GetContactInfoFromRDOAddressEntry(ByVal objAddressEntry As Object) As cContact
        Dim objContact As New cContact
        If objAddressEntry Is Nothing Then Return objContact
        On Error Resume Next
        objContact.FullName = CStr(objAddressEntry.Name & "")
        objContact.Email = CStr(objAddressEntry.SMTPAddress & "")
        If objContact.Email = "" AndAlso InStr(CStr(objAddressEntry.Address & ""), "@") > 0 Then objContact.Email = CStr(objAddressEntry.Address)
        objContact.Company = CStr(objAddressEntry.CompanyName & "")
        objContact.BusinessTelephoneNumber = CStr(objAddressEntry.BusinessTelephoneNumber & "")
        objContact.MobileTelephoneNumber = CStr(objAddressEntry.MobileTelephoneNumber & "")
        objContact.BusinessAddress = Trim(CStr(objAddressEntry.StreetAddress & "") & " " & CStr(objAddressEntry.City & ""))
        Err.Clear()
        Return objContact
    End Function

End Module
