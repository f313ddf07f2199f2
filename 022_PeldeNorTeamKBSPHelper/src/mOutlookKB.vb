''' <summary>
''' Outlook-side helpers of the team knowledge base that no other part holds: its draft folder,
''' a contact's name, the commands sent back to the add-in, the Windows version test.
''' </summary>
Public Module mOutlookKB

    ''' <summary>Commands the client sends back to the add-in through its pipe ("code|entry id|").</summary>
    Public Enum enCommands
        ''' <summary>Reopen the KB draft of that entry ID (it was moved and saved again): the add-ins'
        ''' "display KB" message (enPostProcessing.DisplayKB).</summary>
        RefreshKB = 3
    End Enum

    ''' <summary>
    ''' The "Team KB" folder under Drafts that holds the KB drafts, created when missing; needs the
    ''' RDO session. Nothing on failure.
    ''' </summary>
    Public Function GetTITDraftFolderRDO() As Object
        On Error GoTo L1
        Dim oufTIT As Object = Nothing
        Dim rdoDraft As Object = Nothing

10:     rdoDraft = objRdoSession.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
20:     If rdoDraft Is Nothing Then Return Nothing
30:     On Error Resume Next
40:     oufTIT = rdoDraft.Folders.Item("Team KB")
50:     If oufTIT Is Nothing Then
60:         Err.Clear()
70:         oufTIT = rdoDraft.Folders.Add("Team KB", Outlook.OlDefaultFolders.olFolderDrafts)
80:     End If
90:     Err.Clear()
100:    Return oufTIT
L1:
        Call subGlobalErrorHandler(Err, Erl, "mOutlookKB.GetTITDraftFolderRDO", "")
        Return Nothing
    End Function

    ''' <summary>A contact's full name; its first e-mail address is handed back in strEmailAddress.</summary>
    Public Function GetFullNameFromRDOContact(ByVal objContact As Object, ByRef strEmailAddress As String) As String
        On Error Resume Next
        strEmailAddress = CStr(objContact.Email1Address & "")
        Dim strName As String = CStr(objContact.FullName & "")
        If strName = "" Then strName = Trim(CStr(objContact.FirstName & "") & " " & CStr(objContact.LastName & ""))
        Err.Clear()
        Return strName
    End Function

    ''' <summary>Windows 7 (6.1) or earlier: the KB picker then hides its list chooser.</summary>
    Public Function IsWindows7OrEarlierOS() As Boolean
        Dim v As Version = Environment.OSVersion.Version
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
        Return v.Major < 6 OrElse (v.Major = 6 AndAlso v.Minor <= 1)
    End Function

    ''' <summary>Mail actions the client asks the add-in for through its pipe ("code|entry id|").</summary>
    Public Enum eMailItemEvenTypes
        ''' <summary>Open that mail as a forward in Outlook.</summary>
        OpenMailItemInForwardMode = 7
    End Enum

End Module
