' Part of the stand-in for Outlook's ContactItem: the contact's Department, kept with its other
' fields in the local store.
Namespace Microsoft.Office.Interop.Outlook
    Partial Public Class ContactItem
        Public Property Department As String
            Get
                Return GetS("Department")
            End Get
            Set(value As String)
                SetV("Department", value)
            End Set
        End Property
    End Class
End Namespace
