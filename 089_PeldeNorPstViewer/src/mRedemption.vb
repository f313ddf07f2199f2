''' <summary>
''' The Redemption session of the PST Viewer (after the MBOX/MSG converters' mRedemption): one
''' shared RDO session, the bitness flags and COM release.
''' </summary>
Public Module mRedemption

    Public RedemptionLoaded As New cAMTLibLoader
    Public objRdoSession As Object = Nothing
    Public Const REDEMPTIONKEY As String = "YOUR_REDEMPTION_AUTH_KEY"
    Public Bit64Office As Boolean = False
    Public Bit64App As Boolean = False
    ''' <summary>One RDO session per open PST file, keyed by the file's path.</summary>
    Public objRdoSessionCollection As New Collection

    Public Function GetBitness() As String
        If Bit64App Then Return "64-bit" Else Return "32-bit"
    End Function

    ''' <summary>Creates and logs on the shared session when there is none; True when one existed.</summary>
    Public Function StartRdoSession(Optional blnLoadPst As Boolean = False) As Boolean
10:     On Error GoTo L1
20:     Dim blnIsSessionStarted As Boolean = False
30:     If RedemptionLoaded Is Nothing Then RedemptionLoaded = New cAMTLibLoader
40:     If objRdoSession Is Nothing Then
50:         objRdoSession = RedemptionLoaded.new_RDOSession
60:         objRdoSession.AuthKey = REDEMPTIONKEY
70:         If blnLoadPst = False Then objRdoSession.Logon()
80:     Else
90:         blnIsSessionStarted = True
100:    End If
110:    Return blnIsSessionStarted
L1:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.StartRdoSession")
    End Function

    ''' <summary>The session is always released and cleared, even if Logoff fails.</summary>
    Public Sub subShutdownRdoSession()
        On Error Resume Next
        If objRdoSession IsNot Nothing Then objRdoSession.Logoff()
        ReleaseCOM(objRdoSession)
        objRdoSession = Nothing
        Err.Clear()
    End Sub

    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
        On Error Resume Next
        Dim pintProcessReturn As Integer
        If Not (objCOM Is Nothing) AndAlso Runtime.InteropServices.Marshal.IsComObject(objCOM) Then pintProcessReturn = Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
        objCOM = Nothing
        Err.Clear()
        Return pintProcessReturn
    End Function

    ''' <summary>Releases one COM reference and, by default, forces a garbage collection; objCOM is set to Nothing.</summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional ByVal blnGCCollect As Boolean = True) As Integer
        On Error Resume Next
        If Not IsNothing(objCOM) Then
            Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            If blnGCCollect Then GC.Collect()
        End If
        objCOM = Nothing
        Err.Clear()
        Return Nothing
    End Function
End Module
