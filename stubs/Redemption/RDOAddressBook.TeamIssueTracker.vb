' Part of the stand-in for Redemption (used by the Team Issue Tracker library 049 to pick technicians
' from the address book): the session's address book. Its window lists the contacts of the default
' Contacts folder (the local store's address book) to tick; the picks' address entries are returned.
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace Redemption

    Partial Public Class RDOSession
        ''' <summary>The address book of the session's profile.</summary>
        Public ReadOnly Property AddressBook As RDOAddressBook
            Get
                Return New RDOAddressBook(App)
            End Get
        End Property
    End Class

    Public Class RDOAddressBook
        Private ReadOnly m_App As Outlook.Application

        Friend Sub New(app As Outlook.Application)
            m_App = app
        End Sub

        ''' <summary>
        ''' The address book window ("frmAddressBook"): the contacts with an e-mail address, ticked by
        ''' the user (the first only when OneAddress); Nothing when it is cancelled or none is ticked.
        ''' </summary>
        Public Function ShowAddressBook(Optional AddressLists As Object = Nothing, Optional Title As Object = Nothing, Optional OneAddress As Object = Nothing,
                                        Optional ForceResolution As Object = Nothing, Optional RecipLists As Object = Nothing, Optional ToLabel As Object = Nothing,
                                        Optional CcLabel As Object = Nothing, Optional BccLabel As Object = Nothing) As RDOAddressBookPicks
            Dim lstEntries As New List(Of Outlook.AddressEntry)
            For Each objItem As Object In m_App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items
                Dim objContact = TryCast(objItem, Outlook.ContactItem)
                If objContact IsNot Nothing AndAlso objContact.Email1Address <> "" Then lstEntries.Add(New Outlook.AddressEntry(If(objContact.FullName <> "", objContact.FullName, objContact.Email1Address), objContact.Email1Address))
            Next
            Using frm As New Form With {.Name = "frmAddressBook", .Text = If(TypeOf Title Is String, CStr(Title), "Address Book"), .Width = 420, .Height = 360}
                Dim lst As New CheckedListBox With {.Name = "lstEntries", .Dock = DockStyle.Fill, .CheckOnClick = True}
                For Each objEntry In lstEntries
                    lst.Items.Add(objEntry.Name & " <" & objEntry.Address & ">")
                Next
                Dim cmdOK As New Button With {.Name = "cmdOK", .Text = If(TypeOf ToLabel Is String AndAlso CStr(ToLabel) <> "", CStr(ToLabel), "OK"), .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                frm.Controls.Add(lst)
                frm.Controls.Add(cmdOK)
                If frm.ShowDialog() <> DialogResult.OK OrElse lst.CheckedIndices.Count = 0 Then Return Nothing
                Dim objPicks As New RDOAddressBookPicks
                For Each i As Integer In lst.CheckedIndices
                    objPicks.m_List.Add(New RDOAddressBookPick With {.AddressEntry = lstEntries(i)})
                    If TypeOf OneAddress Is Boolean AndAlso CBool(OneAddress) Then Exit For
                Next
                Return objPicks
            End Using
        End Function
    End Class

    ''' <summary>The entries picked in the address book window, from 1 to Count.</summary>
    Public Class RDOAddressBookPicks
        Friend ReadOnly m_List As New List(Of RDOAddressBookPick)

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As RDOAddressBookPick
            Get
                Return m_List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class RDOAddressBookPick
        Public Property AddressEntry As Outlook.AddressEntry
    End Class

End Namespace
