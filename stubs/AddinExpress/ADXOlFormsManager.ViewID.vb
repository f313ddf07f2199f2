' Part of the stand-in for Add-in Express's ADXOlFormsManager: the non-public currentViewID, the
' identity of the Outlook view whose form regions the manager last laid out (-1: none), which add-ins
' reset through reflection so that the regions are laid out again.
Namespace AddinExpress.OL
    Partial Public Class ADXOlFormsManager
        Private currentViewID As Integer = -1
    End Class
End Namespace
