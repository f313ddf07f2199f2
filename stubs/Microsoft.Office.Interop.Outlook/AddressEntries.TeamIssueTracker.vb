' Part of the stand-in for Outlook's object model (used by the Team Issue Tracker library 049):
' a recipient's address-book entry ID, the entry it names, and the Outlook contact behind it.
Imports System.Text
Imports LocalMailStore

Namespace Microsoft.Office.Interop.Outlook

    Partial Public Class Recipient
        ''' <summary>A one-off entry ID: the recipient's name and address, hex-encoded.</summary>
        Public ReadOnly Property EntryID As String
            Get
                Return AddressEntryID.Make(Name, Address)
            End Get
        End Property
    End Class

    Partial Public Class _NameSpace
        ''' <summary>The address entry a one-off entry ID (Recipient.EntryID) names.</summary>
        Public Function GetAddressEntryFromID(ID As String) As AddressEntry
            Dim strName As String = "", strAddress As String = ""
            If Not AddressEntryID.Read(ID, strName, strAddress) Then Throw New System.Runtime.InteropServices.COMException("The address entry was not found.", &H8004010F)
            Return New AddressEntry(strName, strAddress)
        End Function
    End Class

    Partial Public Class AddressEntry
        ''' <summary>The contact of the default Contacts folder with this address; Nothing when none.</summary>
        Public Function GetContact() As ContactItem
            Dim f = StoreManager.GetDefaultFolder(OlDefaultFolders.olFolderContacts)
            If f Is Nothing Then Return Nothing
            For Each d In f.Items.ToList()
                Dim c = TryCast(OutlookItem.Wrap(d, Nothing), ContactItem)
                If c IsNot Nothing AndAlso String.Equals(c.Email1Address, Address, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        ''' <summary>Outlook's address-book details window; the stand-in has no address book window to show.</summary>
        Public Sub Details(Optional HWnd As Object = Nothing)
        End Sub
    End Class

    Friend Module AddressEntryID
        Private Const PREFIX As String = "OOE:"
        Friend Function Make(strName As String, strAddress As String) As String
            Return PREFIX & BitConverter.ToString(Encoding.UTF8.GetBytes(strName & vbTab & strAddress)).Replace("-", "")
        End Function
        Friend Function Read(strID As String, ByRef strName As String, ByRef strAddress As String) As Boolean
            If strID Is Nothing OrElse Not strID.StartsWith(PREFIX) Then Return False
            Dim strHex = strID.Substring(PREFIX.Length)
            Dim b(strHex.Length \ 2 - 1) As Byte
            For i = 0 To b.Length - 1
                b(i) = Convert.ToByte(strHex.Substring(i * 2, 2), 16)
            Next
            Dim parts = Encoding.UTF8.GetString(b).Split(CChar(vbTab))
            strName = parts(0) : strAddress = If(parts.Length > 1, parts(1), "")
            Return True
        End Function
    End Module
End Namespace
