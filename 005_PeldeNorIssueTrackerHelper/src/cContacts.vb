''' <summary>
''' Keeps a set of contacts in a dictionary and converts it between slash-separated name text,
''' semicolon-separated email text and list box entries. FromString rebuilds the whole dictionary
''' keyed by full name, so Names, Emails and ToListBox see only the contacts from the last parse.
''' Each method passes runtime errors to the shared handler, tagged with its own name.
''' </summary>
Public Class cContacts
    Public dicList As New Dictionary(Of String, cContact)
    Function Emails() As String
        On Error GoTo ErrorHandler
        Dim sEmails As String = ""
        Dim sEmail As String
        Dim oContact As cContact
        Dim oReply As String
        For Each oContact In dicList.Values
            sEmail = oContact.Email
            ' The first email goes in without a separator, so "a@x" then "b@y" gives "a@x; b@y".
            ' An empty list gives "".
            If sEmails = "" Then
                sEmails = sEmail
            Else
                sEmails = sEmails & "; " & sEmail
            End If
        Next
        oContact = Nothing
        Return sEmails
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Contacts.Emails", "")
        Return oReply
    End Function
    Function Names() As String
        On Error GoTo ErrorHandler
        Dim sNames As String = ""
        Dim oContact As cContact
        Dim oReply As String
        For Each oContact In dicList.Values
            ' Joins names with "/", the same separator FromString splits on.
            If sNames = "" Then
                sNames = oContact.FullName
            Else
                sNames = sNames & "/" & oContact.FullName
            End If
        Next
        oContact = Nothing
        Return sNames
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Contacts.Names", "")
        Return oReply
    End Function
    Sub FromString(strTechs As String)
        On Error GoTo ErrorHandler
        Dim arrTechs
        Dim strTech As String = ""
        Dim oTech As cContact
        dicList = New Dictionary(Of String, cContact)
        ' "A/B/A" gives three parts, and the second "A" is skipped because its key already exists.
        arrTechs = Split(strTechs, "/")
        For Each strTech In arrTechs
            oTech = New cContact
            oTech.FullName = strTech
            If Not dicList.ContainsKey(strTech) Then
                dicList.Add(strTech, oTech)
            End If
        Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Contacts.FromString", "")
    End Sub
    Sub ToListBox(ByRef LB As ListBox)
        On Error GoTo ErrorHandler
        Dim oTech As cContact
        If dicList.Count <= 0 Then Exit Sub

        For Each oTech In dicList.Values
            If oTech Is Nothing Then Continue For
            ' Skips blank names, such as the empty part that "A//B" produces. Items are appended,
            ' and the list box is not cleared first.
            If Trim(oTech.FullName) = "" Then Continue For
            LB.Items.Add(oTech.FullName)
        Next
        oTech = Nothing
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Contacts.ToListBox", "")
    End Sub
End Class
