' Stand-in for Redemption's Safe*Item objects: the AuthKey a caller sets before it uses the item
' (the issue tracker helper, 005, does so for every safe item it makes).
Namespace Redemption
    Partial Public Class SafeItem
        ''' <summary>The key the caller's Redemption licence gives (kept, not checked here).</summary>
        Public Property AuthKey As String = ""
    End Class
End Namespace
