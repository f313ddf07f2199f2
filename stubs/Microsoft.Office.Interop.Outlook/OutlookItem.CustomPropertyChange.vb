' Part of the stand-in for Outlook's items: the CustomPropertyChange event, raised when a user
' property of the item is set through the item's UserPropertyValue (ItemProperties / the add-in's
' forms), as Outlook raises it when a custom field changes.
Namespace Microsoft.Office.Interop.Outlook
    Partial Public Class OutlookItem
        Public Event CustomPropertyChange(Name As String)

        ''' <summary>Sets (adding when missing) the user property Name and raises CustomPropertyChange.</summary>
        Public Sub SetUserPropertyValue(Name As String, Value As Object, Optional Type As OlUserPropertyType = OlUserPropertyType.olText)
            Dim u = UserProperties.Find(Name)
            If u Is Nothing Then u = UserProperties.Add(Name, Type)
            u.Value = Value
            RaiseEvent CustomPropertyChange(Name)
        End Sub
    End Class
End Namespace
