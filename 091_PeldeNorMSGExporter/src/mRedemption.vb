''' <summary>
''' The Redemption library loader the add-in uses for MAPI tables (frmOldEmails), created when the
''' add-in loads and released at shut-down.
''' </summary>
Public Module mRedemption
    Public RedemptionLoaded As Object = New cAMTLibLoader
    Public objRdoSession As Object = Nothing

    Public Sub subShutdownRedemption()
        On Error Resume Next
        cAMTLibLoader.Cleanup()
        Err.Clear()
    End Sub

    Public Sub subShutdownRdoSession()
        On Error Resume Next
        If objRdoSession IsNot Nothing Then objRdoSession.Logoff()
        objRdoSession = Nothing
        Err.Clear()
    End Sub
End Module
