' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): the members the issue
' tracker helper (005) calls beyond the others — another user's default folder, an address entry's
' MAPI object.
Namespace Microsoft.Office.Interop.Outlook

    Partial Public Class [NameSpace]
        ''' <summary>
        ''' The default folder of another user's mailbox: the store of the profile whose display
        ''' name is the recipient's name or address. Fails as Outlook does when there is none.
        ''' </summary>
        Public Function GetSharedDefaultFolder(Recipient As Recipient, FolderType As OlDefaultFolders) As MAPIFolder
            For Each s As Store In Stores
                If String.Equals(s.DisplayName, Recipient.Name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(s.DisplayName, Recipient.Address, StringComparison.OrdinalIgnoreCase) Then
                    Return s.GetDefaultFolder(FolderType)
                End If
            Next
            Throw New System.Runtime.InteropServices.COMException("The operation failed because of a registry or installation problem. Cannot open the mailbox of " & Recipient.Name & ".", &H80040111)
        End Function
    End Class

    Partial Public Class AddressEntry
        ''' <summary>The entry's MAPI object (here the entry itself).</summary>
        Public ReadOnly Property MAPIOBJECT As Object
            Get
                Return Me
            End Get
        End Property
    End Class

End Namespace
