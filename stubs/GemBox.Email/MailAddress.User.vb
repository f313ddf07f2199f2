' Stand-in for GemBox.Email (namespace GemBox.Email): the user part of an address, as the IMAP
' converters' file naming reads it. MimeKit holds the address.
Namespace GemBox.Email

    Partial Public Class MailAddress
        ''' <summary>The part of the address before "@" ("bob" for "Bob &lt;bob@example.com&gt;").</summary>
        Public ReadOnly Property User As String
            Get
                Dim strAddress As String = If(Inner.Address, "")
                Dim intAt As Integer = strAddress.LastIndexOf("@"c)
                Return If(intAt < 0, strAddress, strAddress.Substring(0, intAt))
            End Get
        End Property
    End Class

End Namespace
