' Checks for a newer build and offers to install it, using a source chosen by the upgrade choice
' in objTeamSettings. Choice 1 downloads a pipe-separated version record over the web and either
' prompts for a full download or shows differential upgrade content. Choice 2 reads the same kind
' of record from a configured folder and runs the matching installer found there. Flags collected
' during the check feed a final block that explains the outcome only when the check was requested
' by the user rather than run silently. IsOutsideNetworkAvailable gates the web path.
Imports PeldeNor.TeamKBSPHelper
Imports PeldeNor.TeamKBSPHelper.mCommonCodes
Imports PeldeNor.TeamKBSPHelper.mLanguages
Imports PeldeNor.TeamKBSPHelper.mVariables

Module mUpgrade
    '________________________________________________________________________________________________________________________________
    '* PURPOSE           : Checks for a new version on the web or in the upgrade folder and offers to install it.
    Public Sub subCheckUpgrade(Optional ByVal blnSilent As Boolean = True)
        Dim strUpgradePath As String = ""
        Dim lngNewBuildVersion As Long = 0
        Dim msgResult As Microsoft.VisualBasic.MsgBoxResult
        Dim strVersionInfoPath As String = ""
        Dim strMSIPath As String = ""
        Dim blnUpgradeAvailable As Boolean = False
        ' These are local copies of the settings, read once at the start so the rest of the check
        ' does not touch objTeamSettings again.
        Dim giUpgradeChoice As Integer = 0
        Dim gintUpgradeDisplayMessage As Integer = 0

180:    On Error GoTo L3
190:    If Not objTeamSettings Is Nothing Then
200:        giUpgradeChoice = objTeamSettings.intUpgradeChoice
210:        strUpgradePath = objTeamSettings.strUpgradeFoderPath
220:        gintUpgradeDisplayMessage = objTeamSettings.intUpgradeDisplayMessage
        Else
240:        Exit Sub
        End If

        Dim lngBuild As Long = 0
        Dim strMSIFile As String = ""
260:    If Bit64App = False Then
270:        If AdminMode() = False Then
280:            strMSIFile = "PelviVanUserSPSetup_x86.exe"
            Else
300:            strMSIFile = "PelviVanAdminSPSetup_x86.exe"
            End If
        Else
330:        If AdminMode() = False Then
340:            strMSIFile = "PelviVanUserSPSetup_x64.exe"
            Else
360:            strMSIFile = "PelviVanAdminSPSetup_x64.exe"
            End If
        End If

        ' The upgrade-choice branches set these two flags, and the closing blnSilent block uses
        ' them to pick which message to show.
        Dim blnCheckUpgradeEnabled As Boolean = False
        Dim blnInternetConnection As Boolean = True

390:    If giUpgradeChoice = 1 Then
400:        blnCheckUpgradeEnabled = True
410:        If IsOutsideNetworkAvailable() = True Then
                ' Sets the allowed TLS versions for the whole process before the HTTPS download.
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
                Dim strURL As String, strAppVersion As String, strReleaseDate As String
420:            Dim wClient As New Net.WebClient
430:            strURL = "https://updates.vendor.example/updates/tkbs_versioninfo.txt"
440:            Dim strData As String = ""
460:            On Error Resume Next
470:            strData = wClient.DownloadString(strURL)
480:            Call Err.Clear()
490:            On Error GoTo L3
500:            If strData <> "" Then
                    Dim strArr() As String
510:                strArr = Split(strData, "|")
                    ' A non-numeric build field raises type mismatch error 13, and the sub then
                    ' exits without any message.
                    On Error Resume Next
520:                lngNewBuildVersion = strArr(0)
                    ' Only the first field is mandatory; if fields 2 to 4 are missing, the errors
                    ' are swallowed. A three-field record such as "1205|date|1.2" leaves
                    ' strDiffMSIFile as Nothing, which compares equal to "", so the full-download
                    ' prompt is used.
                    If Err.Number = 13 Then
                        'Dev error
                        Exit Sub
                    End If
530:                strReleaseDate = strArr(1)
540:                On Error Resume Next
550:                strAppVersion = strArr(2)
560:                Dim strDiffMSIFile As String = Trim(strArr(3)) 'New version
570:                Call Err.Clear()
580:                On Error GoTo L3

                    'New version is available
590:                lngBuild = PeldeNor.IssueTrackerHelper.modErrorHandling.fileVersionLong()
600:                If lngNewBuildVersion > lngBuild Then
610:                    blnUpgradeAvailable = True
630:                    If strDiffMSIFile = "" Then
640:                        msgResult = MsgBox(Replace(Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strAppVersion & " " & CONST_DATE & ": " & strReleaseDate), "[LF]", vbNewLine & vbNewLine), "[APP]", " Agent"), vbQuestion + vbYesNo, "Team Knowledgebase Add-in")
650:                        If msgResult = vbYes Then
660:                            DownloadUrl()
                            End If
                        Else
                            'Shows the downloaded html content for the difference upgrade
690:                        ShowHTMLUpgradeContent(strAppVersion, strReleaseDate, strDiffMSIFile)
                        End If
                    End If
                End If
730:            wClient = Nothing
            Else
750:            blnInternetConnection = False
            End If
        ElseIf giUpgradeChoice = 2 Then

            'Now test to see if the MSI exists
780:        If strUpgradePath <> "" Then
790:            If My.Computer.FileSystem.DirectoryExists(strUpgradePath) Then
800:                strVersionInfoPath = fncClearEndSlash(strUpgradePath) & "\VersionInfo.txt"
810:                strMSIPath = fncClearEndSlash(strUpgradePath) & "\" & strMSIFile
820:                If My.Computer.FileSystem.FileExists(strVersionInfoPath) And My.Computer.FileSystem.FileExists(strMSIPath) Then
                        ' VersionInfo.txt uses the same pipe-separated layout as the web record,
                        ' with build number first; here a non-numeric build goes to the error
                        ' handler because GoTo L3 is active.
                        Dim strArr() As String
830:                    strArr = Split(My.Computer.FileSystem.ReadAllText(strVersionInfoPath), "|")
                        ' Only release date and version text are optional in the folder record; a
                        ' build of 0 is treated below as an unconfigured folder.
                        Dim strAppVersion As String, strReleaseDate As String
840:                    lngNewBuildVersion = strArr(0)
850:                    On Error Resume Next
860:                    strReleaseDate = strArr(1)
870:                    strAppVersion = strArr(2)
880:                    Call Err.Clear()
890:                    On Error GoTo L3

900:                    lngBuild = PeldeNor.IssueTrackerHelper.modErrorHandling.fileVersionLong()
910:                    On Error GoTo L3
920:                    If lngNewBuildVersion <> 0 Then
930:                        blnCheckUpgradeEnabled = True
940:                        If lngNewBuildVersion > lngBuild Then
950:                            blnUpgradeAvailable = True
960:                            If gintUpgradeDisplayMessage = 0 Then
970:                                msgResult = vbYes
                                Else
990:                                msgResult = MsgBox(Replace(Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strAppVersion & " " & CONST_DATE & ": " & strReleaseDate), "[LF]", vbNewLine & vbNewLine), "[APP]", " Agent"), vbQuestion + vbYesNo, "Team Knowledgebase Add-in")
                                End If
1010:                           If msgResult = MsgBoxResult.Yes Then
1020:                               PeldeNor.TeamTimeSheetCommon.mFileHandling.subExecuteMSI(strMSIPath, "")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        'After process is complete, if it is a user action then show a message if no update available
1100:   If blnSilent = False Then
1110:       If blnCheckUpgradeEnabled = False Then
1120:           PopupMessage("Automatic upgrade to new version is not configured. Please contact your administrator to rectify it from the PelviVan Manager tool!", "Team Knowledgebase")
1130:           Exit Sub
            End If
1150:       If blnInternetConnection = False Then
1160:           PopupMessage(CONST_NO_INTERNET_CONNECTION_AVAILABLE, "Team Knowledgebase")
1170:           Exit Sub
            End If
1190:       If blnUpgradeAvailable = False Then
1200:           PopupMessage(Replace(CONST_NO_NEW_VERSION_AVAILABLE, "[BUILD]", PeldeNor.IssueTrackerHelper.modErrorHandling.fncAppVersion), "Team Knowledgebase")
                ' The checks run in this order and only the first match is shown: not configured,
                ' then no internet, then no newer build. A failed download on choice 1 leaves
                ' strData empty and therefore ends up with the no-new-version message.
                Exit Sub
            End If
        End If

1230:   Exit Sub
' If an error occurs part way through, the closing user messages are skipped and only the global
' handler reports.
L3:
1240:   subGlobalErrorHandler(Err, Erl, "Upgrade.CheckUpgrade", "")

    End Sub

    '____________________________________________________________________________________________________________________________________________________
    '* FUNCTION:         IsOutsideNetworkAvailable()
    '* INPUT PARAMETERS:
    '* RETURNS:          Boolean
    '* PURPOSE:          Checking Outside Network connection
    '* SPECIAL SAUCE:    None.
    '******************************************************************************************************************************************************
    Public Function IsOutsideNetworkAvailable() As Boolean
        'created  20160801
        Dim blnReturn As Boolean = False
        ' Returns whatever My.Computer.Network.IsAvailable reports about local network
        ' connectivity; it does not test whether the update URL can actually be reached.
        If My.Computer.Network.IsAvailable = True Then
            blnReturn = True
        Else
            blnReturn = False
        End If
        Return blnReturn
    End Function
End Module
