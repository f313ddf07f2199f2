''' <summary>
''' The update check of the SharePoint line (ClientSP section AutoUpgrade_Check): reads the version
''' information that the vendor publishes (registry value UpgradeVersionURL may point it elsewhere),
''' compares its build with this library's, and offers the download page when a newer one is out.
''' </summary>
Public Module mUpgrade

    Public Const PTS_VERSION_INFO_URL As String = "https://www.vendor.example/updates/pts_versioninfo.txt"

    Public Sub subCheckUpgrade(Optional ByVal blnSilent As Boolean = True)
        Dim strInfo As String = ""
        Dim arrInfo() As String
        Dim lngRemote As Long = 0
        Dim lngLocal As Long = 0
        Dim strURL As String = ""

        On Error GoTo L0

10:     If IsOutsideNetworkAvailable() = False Then
20:         If Not blnSilent Then MsgBox("The update site cannot be reached: check the network and try again later.", vbExclamation, "Personal TimeSheet SP")
30:         Exit Sub
40:     End If

50:     Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
60:     strURL = ReadSettingFromRegistry("", "UpgradeVersionURL", PTS_VERSION_INFO_URL)
70:     On Error Resume Next
80:     strInfo = New Net.WebClient().DownloadString(strURL)
90:     Err.Clear()
100:    On Error GoTo L0

        ' version|download page
110:    arrInfo = Split(strInfo & "", "|")
120:    lngRemote = CLng(Val(Replace(arrInfo(0), ".", "")))
130:    lngLocal = CLng(Val(Replace(GetType(mUpgrade).Assembly.GetName().Version.ToString(), ".", "")))

140:    If lngRemote > lngLocal Then
150:        If MsgBox("A new version of Personal TimeSheet SP is available (" & arrInfo(0) & "). Open the download page?", vbYesNo + vbQuestion, "Personal TimeSheet SP") = MsgBoxResult.Yes Then
160:            If UBound(arrInfo) > 0 Then Process.Start(Trim(arrInfo(1)))
170:        End If
180:    ElseIf Not blnSilent Then
190:        MsgBox(IIf(strInfo = "", "The version information could not be read.", "You have the latest version."), vbInformation, "Personal TimeSheet SP")
200:    End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mUpgrade.subCheckUpgrade", "")
    End Sub

End Module
