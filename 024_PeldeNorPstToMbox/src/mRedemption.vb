Imports System.IO

''' <summary>
''' The RDO session of PST to MBOX Converter (after the suite's mRedemption): created through the
''' Redemption loader, shared by the forms, released at the end; bitness of the program and Outlook.
''' </summary>
Public Module mRedemption
    Public Const REDEMPTIONKEY As String = "YOUR_REDEMPTION_AUTH_KEY"
    ''' <summary>Late-bound session; Nothing means no session.</summary>
    Public objRdoSession As Object = Nothing
    Public RedemptionLoaded As New cELREVANLibLoader
    Public Bit64Office As Boolean = False
    Public Bit64App As Boolean = False
    ''' <summary>One RDO session per open PST file, keyed by the file's path.</summary>
    Public objRdoSessionCollection As New Collection

    ''' <summary>Outlook's bitness from its registry setting; with no Outlook registered, the stand-in store is used as by an Outlook of the process's own bitness.</summary>
    Public Function IsOutlook64Bit() As Boolean
        On Error Resume Next
        IsOutlook64Bit = Environment.Is64BitProcess
        For Each strVersion As String In {"16.0", "15.0", "14.0"}
            Dim strBitness As String = ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Microsoft\Office\" & strVersion & "\Outlook", "Bitness")
            If strBitness <> "" Then
                IsOutlook64Bit = (strBitness = "x64")
                Exit For
            End If
        Next
        Err.Clear()
    End Function

    Public Function GetBitness() As String
        If Bit64App Then
            GetBitness = "64-bit"
        Else
            GetBitness = "32-bit"
        End If
    End Function

    ''' <summary>Creates the session when there is none; it logs on to the profile unless blnLoadPst.</summary>
    Public Function StartRdoSession(Optional blnLoadPst As Boolean = False) As Boolean
10:     On Error GoTo L1
20:     StartRdoSession = False
30:     If RedemptionLoaded Is Nothing Then RedemptionLoaded = New cELREVANLibLoader
40:     If objRdoSession Is Nothing Then
50:         objRdoSession = RedemptionLoaded.new_RDOSession()
60:         If Not objRdoSession Is Nothing Then
70:             objRdoSession.AuthKey = REDEMPTIONKEY
80:             If Not blnLoadPst Then objRdoSession.Logon()
90:             StartRdoSession = True
100:        End If
110:    Else
120:        StartRdoSession = True
130:    End If
140:    Exit Function
L1:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.StartRdoSession")
    End Function

    Public Sub subShutdownRdoSession()
        On Error Resume Next
        If Not objRdoSession Is Nothing Then objRdoSession.Logoff()
        ReleaseCOM(objRdoSession, True)
        objRdoSession = Nothing
        Err.Clear()
    End Sub

    Public Function ReleaseCOM(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer
        On Error Resume Next
        If Not (IsNothing(objCOM)) Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            If blnGCCollect Then System.GC.Collect()
        End If
        objCOM = Nothing
        Err.Clear()
    End Function
End Module
