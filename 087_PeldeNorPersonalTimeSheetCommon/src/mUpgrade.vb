Option Strict Off
Option Explicit On
' The update check of this line: written after the team line's mUpgrade (010), for Personal
' TimeSheet; the network check is mHTTPRequest's.
Public Module mUpgrade

    Public Const PRODUCTNAME As String = "Personal TimeSheet for Outlook"

    ' the messages (CONST_NEW_VERSION_AVAILABLE, CONST_DATE, ...) are the library's, in mLanguages

    ''' <summary>
    ''' Checks for a newer build from the web (tpoUpgradeChoice 1) or from a LAN folder (2).
    ''' blnSilent only suppresses the closing status messages; an available upgrade is still
    ''' offered.
    ''' </summary>
    Public Sub subCheckUpgrade(Optional ByVal blnSilent As Boolean = True)
        Const ThisRoutine As String = "Upgrade.CheckUpgrade"

        ' This exits before the error handler is armed, and shows no message even when not silent.
        If objMySettings Is Nothing Then Exit Sub

        Dim strUpgradeActive As String = ""
        Dim strUpgradeVersionInfoFilePath As String = ""
        Dim lngUpgradeVersion As Long = 0

        Dim intUserAnswer As MsgBoxResult
        Dim strInstallerFilePath As String = ""
        Dim blnNewVersionAvailable As Boolean = False
        Dim lngLocalBuildVersion As Long = 0
        Dim strInstallerFileName As String = ""
        Dim blnAutoUpgradeConfigAvailable As Boolean = False
        Dim blnAutoUpgradeAvailable As Boolean = False
        Dim intUpdateSource As Integer = 0
        Dim blnInternetConnectionAvailiablity As Boolean = True
        Dim strDate As String = ""
        Dim strHtmlContentwithAnswer As String = ""

        On Error GoTo L2

        ' Any value other than 1 or 2 checks nothing. When not silent, it then reports that
        ' automatic upgrade is not configured.
        intUpdateSource = objGlobalSettings.GeneralSettings.GetValue("tpoUpgradeChoice", VariantType.Integer)

        ' Verify the system is X86 or X64
        If Bit64App = False Then
            ' The installer name is used only by the LAN folder path.
            strInstallerFileName = "PersonalTimeSheetSetup_x86.exe"
        Else
            strInstallerFileName = "PersonalTimeSheetSetup_x64.exe"
        End If
        Dim strInternetVersionArr() As String

        If intUpdateSource = 1 Then
            blnAutoUpgradeConfigAvailable = True

            ' Check the Internet connection
            If IsOutsideNetworkAvailable() = True Then
                ' This is a process-wide setting. On .NET Framework 4.5, TLS 1.2 is not enabled by
                ' default, so it is set before the HTTPS download.
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
                ' Get the TimeSheet version information
                Dim objTimeSheetVersion As New Net.WebClient()
                Dim strTimeSheetVersionURL As String = "https://www.vendor.example/updates/tto_versioninfo.txt"
                Dim strTimeSheetVersionInfo As String = ""

                On Error Resume Next
                ' A failed download leaves the string empty, which is then treated as no newer
                ' version.
                strTimeSheetVersionInfo = objTimeSheetVersion.DownloadString(strTimeSheetVersionURL)
                Err.Clear()

                On Error GoTo L2
                If strTimeSheetVersionInfo <> "" Then
                    ' The expected format is version|date|build|html. For example, "1205|d|1.2.5|"
                    ' gives version 1205, and with no html it shows the plain message box. A
                    ' non-numeric version or fewer than two fields goes to L2.
                    strInternetVersionArr = Split(strTimeSheetVersionInfo, "|")
                    lngUpgradeVersion = strInternetVersionArr(0)
                    strDate = strInternetVersionArr(1)

                    ' Fields 2 and 3 are optional. A missing field 3 leaves strHtmlContent
                    ' Nothing, which compares equal to an empty string.
                    On Error Resume Next
                    strHtmlContentwithAnswer = strInternetVersionArr(2)

                    Dim strHtmlContent As String = Trim(strInternetVersionArr(3))
                    Err.Clear()
                    On Error GoTo L2
                    lngLocalBuildVersion = fileVersionLong()

                    ' Upgrade available
                    If lngUpgradeVersion > lngLocalBuildVersion Then
                        blnNewVersionAvailable = True

                        ' Check for the answer and perform the answer statement
                        If strHtmlContent = "" Then
                            ' [DATE] becomes the build and date text, [LF] becomes two line breaks
                            ' and [APP] becomes " Agent". The web path only opens the download
                            ' page and never runs an installer.
                            intUserAnswer = MsgBox(Replace(Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strHtmlContentwithAnswer & " " & CONST_DATE & ": " & strDate), "[LF]", vbCrLf & vbCrLf), "[APP]", " Agent"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Personal TimeSheet Common Library")
                            If intUserAnswer = MsgBoxResult.Yes Then
                                DownloadUrl()
                            End If
                        Else
                            ' Non-empty html content replaces the message box, and the answer is
                            ' handled there.
                            ShowHTMLUpgradeContent(strHtmlContentwithAnswer, strDate, strHtmlContent)
                        End If
                    End If
                End If
                objTimeSheetVersion = Nothing
            Else
                blnInternetConnectionAvailiablity = False
            End If

        ElseIf intUpdateSource = 2 Then
            ' LAN folder
            strUpgradeActive = objGlobalSettings.GeneralSettings.GetValue("tpoUpgradeFoderPath", VariantType.String)

            ' Automatic upgrade is not configured
            If strUpgradeActive <> "" Then

                ' Verify the LAN folder exist
                If My.Computer.FileSystem.DirectoryExists(strUpgradeActive) = True Then
                    ' Set the versioninfo file path
                    strUpgradeVersionInfoFilePath = fncClearEndSlash(strUpgradeActive) & "\VersionInfo.txt"

                    ' Set the installer file path
                    strInstallerFilePath = fncClearEndSlash(strUpgradeActive) & "\" & strInstallerFileName

                    ' Verify the upgrade file and the installer exists
                    If My.Computer.FileSystem.FileExists(strUpgradeVersionInfoFilePath) = True And My.Computer.FileSystem.FileExists(strInstallerFilePath) = True Then
                        'Read the upgrade information file information
                        strInternetVersionArr = Split(My.Computer.FileSystem.ReadAllText(strUpgradeVersionInfoFilePath), "|")
                        ' The LAN file needs no html field, and fields 1 and 2 may be missing.
                        lngUpgradeVersion = strInternetVersionArr(0)

                        On Error Resume Next
                        strDate = strInternetVersionArr(1)
                        strHtmlContentwithAnswer = strInternetVersionArr(2)
                        Err.Clear()

                        On Error GoTo L2
                        lngLocalBuildVersion = fileVersionLong()

                        On Error GoTo L2
                        ' Only a readable non-zero version marks upgrade as configured, so a
                        ' missing folder or file reports not configured.
                        If lngUpgradeVersion <> 0 Then
                            ' Upgrade is available
                            blnAutoUpgradeConfigAvailable = True

                            ' new upgrade available
                            If lngUpgradeVersion > lngLocalBuildVersion Then
                                blnNewVersionAvailable = True

                                ' A setting of 0 skips the prompt and starts the installer at
                                ' once.
                                If objGlobalSettings.GeneralSettings.GetValue("tpoDisplayMessageToMemberOnNewVersionAvailiability", VariantType.Integer) = 0 Then
                                    intUserAnswer = MsgBoxResult.Yes
                                Else
                                    intUserAnswer = MsgBox(Replace(Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strHtmlContentwithAnswer & " " & CONST_DATE & ": " & strDate), "[LF]", vbCrLf & vbCrLf), "[APP]", " Agent"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Personal TimeSheet Common Library")
                                End If

                                ' New version is available but user does not want to upgrade on his own time
                                If intUserAnswer = MsgBoxResult.Yes Then
                                    subExecuteMSI(strInstallerFilePath, "")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The checks run in this order, so offline web mode reports no connection rather than not
        ' configured. At most one message is shown.
        If blnSilent = False Then
            If blnAutoUpgradeConfigAvailable = False Then
                subSendMessage("Automatic upgrade to new version is not configured. Please contact your administrator to rectify it from the Personal TimeSheet Manager tool!")
                Exit Sub
            End If

            If blnInternetConnectionAvailiablity = False Then
                subSendMessage(CONST_NO_INTERNET_CONNECTION_AVAILABLE)
                Exit Sub
            End If

            If blnNewVersionAvailable = False Then
                subSendMessage(Replace(CONST_NO_NEW_VERSION_AVAILABLE, "[BUILD]", fncAppVersion()))
            End If
        End If

        Exit Sub
' Errors go to the global handler and skip the status messages, even when not silent.
L2:
        subGlobalErrorHandler(Err, Erl, ThisRoutine, "")
    End Sub


End Module
