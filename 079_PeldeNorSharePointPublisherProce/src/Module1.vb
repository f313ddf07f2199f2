' Keeps one private frmDummy instance as module-level state, created through the field's New
' initializer.
Imports PeldeNor.SharePointPublisherHelperP

Module Module1
    Private frm As New frmDummy

End Module
