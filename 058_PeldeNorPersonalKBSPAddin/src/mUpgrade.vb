''' <summary>
''' The update check: reads the vendor's version line ("build|date|version|features") from the
''' address in the setting strUpdateInfoURL and offers the new version when its build is higher
''' than this add-in's. Without a connection it says so, unless silent.
''' </summary>
Module mUpgrade

    Public Const UPDATE_INFO_URL As String = "https://updates.vendor.example/updates/pks_versioninfo.txt"

    Public Sub subCheckUpgrade(Optional ByVal blnSilent As Boolean = True)
        Dim strData As String = ""
10:     On Error GoTo L0
20:     Dim strURL As String = PeldeNor.PersonalKBSPHelper.mCommonCodes.ReadSettingFromRegistry("", "strUpdateInfoURL", UPDATE_INFO_URL)
30:     Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
40:     Dim wClient As New Net.WebClient
50:     On Error Resume Next
60:     strData = wClient.DownloadString(strURL)
70:     Err.Clear()
80:     On Error GoTo L0
90:     wClient.Dispose()
110:    If Trim(strData) = "" Then
120:        If Not blnSilent Then PeldeNor.PersonalKBSPHelper.mPipes.PopupMessage("The update server could not be reached. Please visit the product page to check for updates.", PRODUCTNAME)
130:        Exit Sub
140:    End If
150:    Dim strArr() As String = Split(strData & "|||", "|")
160:    If Val(strArr(0)) > fileVersionLong() Then
170:        PeldeNor.PersonalKBHelper.mUpdate.ShowHTMLUpgradeContent(strArr(2), strArr(1), strArr(3))
180:    ElseIf Not blnSilent Then
190:        PeldeNor.PersonalKBSPHelper.mPipes.PopupMessage("You have the latest version (" & GetType(mUpgrade).Assembly.GetName().Version.ToString() & ").", PRODUCTNAME)
200:    End If
        Exit Sub
L0:
210:    If Not blnSilent Then subGlobalErrorHandler(Err, Erl, "Upgrade.subCheckUpgrade", "")
    End Sub

End Module
