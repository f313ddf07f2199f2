''' <summary>
''' Keeps a set of contacts keyed by full name and converts it to and from delimited text.
''' FromString replaces the whole dictionary with contacts built from a slash-separated list of
''' names. Names joins the full names back with "/" in dictionary order, and Emails joins each
''' contact's Email with ";". ToListBox appends the non-blank names to a list box without clearing
''' it first. Runtime errors go to subGlobalErrorHandler, and the two string functions then return
''' whatever text they had built so far.
''' </summary>
Public Class cContacts

    Public dicList As New Dictionary(Of String, cContact)
    Public Function Emails() As String
        Dim strList As String = ""
        Dim conTemp As cContact
        Dim strEmail As String

        On Error GoTo Err_Handler
        For Each conTemp In dicList.Values
            strEmail = conTemp.Email
            ' An empty accumulator marks the first entry, so no separator comes before it: emails
            ' "a@x" and "b@y" give "a@x;b@y".
            If strList = "" Then
                strList = strEmail
            Else
                strList = strList & ";" & strEmail
            End If
        Next

        Emails = strList

        conTemp = Nothing
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Contacts.Emails")
        Emails = strList
    End Function

    Public Function Names() As String
        Dim strList As String = ""
        Dim conTemp As cContact

        On Error GoTo Err_Handler

        For Each conTemp In dicList.Values
            If strList = "" Then
                strList = conTemp.FullName
            Else
                strList = strList & "/" & conTemp.FullName
            End If
        Next

        Names = strList

        conTemp = Nothing
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Contacts.Names")
        Names = strList
    End Function

    Public Sub FromString(strTechs As String)
        On Error GoTo Err_Handler
        'Clean list
        Dim arrList
        Dim strName As String = ""

        'Initialize
        dicList = New Dictionary(Of String, cContact)
        arrList = Split(strTechs, "/")
        Dim conTemp As cContact
        For Each strName In arrList
            conTemp = New cContact
            conTemp.FullName = strName
            ' Duplicate names are skipped, so the first one wins: "Ann/Bob/Ann" yields two
            ' entries, Ann and Bob.
            If dicList.ContainsKey(strName) Then
            Else
                dicList.Add(strName, conTemp)
            End If
        Next

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Contacts.FromString")
    End Sub

    Public Sub ToListBox(ByRef LB As ListBox)
        'Clean list

        On Error GoTo Err_Handler
        Dim con As cContact
        If dicList.Count > 0 Then
            For Each con In dicList.Values
                If Not (con Is Nothing) Then
                    ' Names that are empty or only spaces are left out of the list box.
                    If Trim(con.FullName) = "" Then
                    Else
                        LB.Items.Add(con.FullName)
                    End If
                End If
            Next
        End If

        con = Nothing
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Contacts.ToListBox")
    End Sub

End Class
