''' <summary>The MSG Viewer's Redemption session (after the suite's mRedemption): one shared RDO session.</summary>
Public Module mRedemption

    Public RedemptionLoaded As New cAMTLibLoader
    Public objRdoSession As Object = Nothing
    Public Const REDEMPTIONKEY As String = "YOUR_REDEMPTION_AUTH_KEY"

    ''' <summary>Creates and logs on the shared session when there is none; True when one existed.</summary>
    Public Function StartRdoSession() As Boolean
        On Error GoTo L1
        If objRdoSession IsNot Nothing Then Return True
        objRdoSession = RedemptionLoaded.new_RDOSession
        objRdoSession.AuthKey = REDEMPTIONKEY
        objRdoSession.Logon()
        Return False
L1:
        objRdoSession = Nothing
        Err.Clear()
        Return False
    End Function
End Module
