''' <summary>Outlook facts the PST Viewer needs at start (after the suite's mOutlookCode).</summary>
Public Module mOutlookCode

    ''' <summary>Outlook's bitness from its registry setting; with no Outlook registered, the process's own.</summary>
    Public Function IsOutlook64Bit() As Boolean
        On Error Resume Next
        IsOutlook64Bit = False
        For Each strVersion In {"16.0", "15.0", "14.0"}
            Dim strBitness As String = ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Microsoft\Office\" & strVersion & "\Outlook", "Bitness")
            If strBitness <> "" Then
                IsOutlook64Bit = (strBitness = "x64")
                Exit Function
            End If
        Next
        ' No Outlook registered: the stand-in store is used, as by an Outlook of the process's bitness.
        IsOutlook64Bit = Environment.Is64BitProcess
        Err.Clear()
    End Function

    Public Function IsCurrentAppRunningIn64Bit() As Boolean
        Return Environment.Is64BitProcess
    End Function
    ''' <summary>Item classes the viewer exports (mail, posts, reports, meetings, tasks, contacts, appointments).</summary>
    Public Function IsSupportedMessageClass(strMessageClass As String) As Boolean
        Dim strClass As String = UCase(strMessageClass)
        For Each strPrefix In {"IPM.NOTE", "IPM.POST", "REPORT.IPM", "IPM.SCHEDULE.MEETING", "IPM.TASK", "IPM.CONTACT", "IPM.APPOINTMENT", "IPM.ACTIVITY"}
            If strClass = strPrefix Or strClass.StartsWith(strPrefix & ".") Or (strPrefix = "REPORT.IPM" And strClass.StartsWith(strPrefix)) Then Return True
        Next
        Return strClass = "IPM"
    End Function

    ''' <summary>Item classes that have a mail form (MBOX and PDF exports): mail, posts and reports.</summary>
    Public Function IsSupportedMessageClassForPdfExport(strMessageClass As String) As Boolean
        Dim strClass As String = UCase(strMessageClass)
        Return strClass = "IPM" Or strClass = "IPM.NOTE" Or strClass.StartsWith("IPM.NOTE.") Or strClass = "IPM.POST" Or strClass.StartsWith("REPORT.IPM")
    End Function

    ''' <summary>Item classes exported to PDF and MBOX (those with a mail form), as IsSupportedMessageClassForPdfExport.</summary>
    Public Function IsSupportedMessageClassForPdfMboxExport(strMessageClass As String) As Boolean
        Return IsSupportedMessageClassForPdfExport(strMessageClass)
    End Function
End Module
