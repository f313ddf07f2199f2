' Checks a remote version file for a newer build and offers the upgrade. subCheckUpgrade first
' asks IsOutsideNetworkAvailable, then downloads a "|"-separated record. It compares the record's
' build number with fileVersionLong and either asks the user to download or shows the HTML upgrade
' page. The blnSilent flag decides whether the user is also told when nothing was done.
Imports System.Net
Imports PeldeNor.SharePointPublisherHelperP

Public Module mUpgrade

    ''' <summary>
    ''' Message texts shown only when the check runs with blnSilent set to False; [BUILD] is
    ''' replaced with the running version.
    ''' </summary>
    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"
    Public CONST_DATE As String = "Date"

    Public Sub subCheckUpgrade(Optional ByVal blnSilent As Boolean = True)
        Dim intLatestBuildNumber As Long = 0
        Dim result As Microsoft.VisualBasic.MsgBoxResult
        Dim intCurrentBuildNumber As Long = 0
        Dim blnNewUpdateAvailable As Boolean = False
        Dim blnOnline As Boolean = True
        Dim strCurrentBuildDate As String = ""
        Dim strLatestBuildDate As String = ""

        On Error GoTo L1
        If IsOutsideNetworkAvailable() Then
            'SecurityProtocol
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
            'OnlineUpgrade
            Dim httpReq As System.Net.WebClient
            httpReq = New System.Net.WebClient()

            Dim strUrlToFetch As String = "https://www.peldenor.example/updates/dps_versioninfo.txt"
            Dim strHTML As String = ""
            Dim strToken() As String
            Dim strFileName As String

            On Error Resume Next
            ' A failed download is ignored and leaves the text empty, so the check ends as if no
            ' newer build exists.
            strHTML = httpReq.DownloadString(strUrlToFetch)
            Err.Clear()
            On Error GoTo L1
            If Not strHTML = "" Then
                ' Fields are build number, release date, build label and file name. For
                ' "125|d|b|f" against running build 120, an update is found and file "f" selects
                ' the HTML page; a non-numeric first field raises an error that goes to L1.
                strToken = Split(strHTML, "|")
                intLatestBuildNumber = strToken(0)
                strLatestBuildDate = strToken(1)
                ' The last two fields are optional: if they are missing, the label stays empty and
                ' the file name stays unset, which leads to the message box path.
                On Error Resume Next
                strCurrentBuildDate = strToken(2)
                strFileName = Trim(strToken(3))
                Err.Clear()
                On Error GoTo L1

                intCurrentBuildNumber = fileVersionLong()

                If intLatestBuildNumber > intCurrentBuildNumber Then
                    blnNewUpdateAvailable = True
                    If strFileName = "" Then
                        result = MsgBox(Replace(Replace(Replace("A new version of SharePoint Publisher Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!", "[DATE]", "Build: " & strCurrentBuildDate & " " & CONST_DATE & ": " & strLatestBuildDate), "[LF]", vbNewLine & vbNewLine), "[APP]", " Agent"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "PeldeNor SharePoint Publisher Addin")
                        If result = vbYes Then
                            DownloadUrl()
                        End If
                    Else
                        'ManualUpdate
                        ShowHTMLUpgradeContent(strCurrentBuildDate, strLatestBuildDate, strFileName)
                    End If
                End If
            End If
            httpReq = Nothing
        Else
            blnOnline = False
        End If

        ' In non-silent mode, a missing network ends the check with a notice, and a "no newer
        ' version" notice follows only when no update was found.
        If blnSilent = False Then
            If blnOnline = False Then
                PopupMessage(CONST_NO_INTERNET_CONNECTION_AVAILABLE)
                Exit Sub
            End If

            If blnNewUpdateAvailable = False Then
                PopupMessage(Replace(CONST_NO_NEW_VERSION_AVAILABLE, "[BUILD]", fncAppVersion()))
            End If
        End If

        Exit Sub
L1:
        subGlobalErrorHandler(Err, Erl(), "Upgrade.CheckUpgrade", "")
    End Sub

    ''' <summary>
    ''' Reports only whether any network connection is up, not whether the update server can be
    ''' reached.
    ''' </summary>
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim blnRetVal As Boolean = False

        If My.Computer.Network.IsAvailable Then
            ' Network connection exists...
            blnRetVal = True
        Else
            blnRetVal = False
            ' There's no network connection...
        End If

        IsOutsideNetworkAvailable = blnRetVal
    End Function
End Module
