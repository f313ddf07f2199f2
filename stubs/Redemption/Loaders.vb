' Stand-in for the Redemption loader classes (cELREVANLibLoader, cAMTLibLoader and
' AMTWebEditNET.cAMTLibLoader): where the real loaders create Redemption's COM objects from a bundled
' native DLL, these create the stand-in's RDO objects.
Imports Redemption

''' <summary>Creates the stand-in's RDO objects (callers: RedemptionLoaded.new_RDOSession() …).</summary>
Public Class RedemptionLoaderBase
    Public Function new_RDOSession() As Object
        Return New RDOSession()
    End Function
    Public Function SafeMailItem() As Object
        Return New SafeItem()
    End Function
    Public Function SafePostItem() As Object
        Return New SafeItem()
    End Function
    Public Function SafeContactItem() As Object
        Return New SafeItem()
    End Function
    Public Function SafeAppointmentItem() As Object
        Return New SafeItem()
    End Function
    Public Function SafeTaskItem() As Object
        Return New SafeItem()
    End Function
    Public Function SafeJournalItem() As Object
        Return New SafeItem()
    End Function
    Public Function SafeMeetingItem() As Object
        Return New SafeItem()
    End Function
    Public Function SafeReportItem() As Object
        Return New SafeItem()
    End Function
    ''' <summary>The profile's user (name, SMTP address).</summary>
    Public Function SafeCurrentUser() As Object
        Return New RDOSession().CurrentUser
    End Function
    Public Function MAPIUtils() As Object
        Return New MAPIUtils()
    End Function
    ''' <summary>The address lists: one per contacts folder of the profile.</summary>
    Public Function AddressLists() As Object
        Return New AddressLists()
    End Function
    ''' <summary>Releases what the loader holds (the stand-in holds nothing native).</summary>
    Public Shared Sub Cleanup()
    End Sub
End Class

Public NotInheritable Class cELREVANLibLoader
    Inherits RedemptionLoaderBase
End Class

Partial Public NotInheritable Class cAMTLibLoader
    Inherits RedemptionLoaderBase
End Class

Namespace AMTWebEditNET
    Public NotInheritable Class cAMTLibLoader
        Inherits RedemptionLoaderBase
    End Class
End Namespace
