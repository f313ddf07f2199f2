' Checks a remote version file for a newer build and offers the user a download. subCheckUpgrade
' runs only when IsOutsideNetworkAvailable reports a network. It downloads one pipe-delimited text
' holding a version number, date, build label and feature list, then compares that number with
' fileVersionLong(). When the remote number is larger, it either asks with a Yes/No message box
' or, if feature text exists, passes the details to ShowHTMLUpgradeContent, which renders them in
' frmUpdates. A Yes on either path calls DownloadUrl, and with blnSilent False the user is also
' told when no network or no newer version was found.
Option Explicit On
Option Infer Off

Imports System.Net
Imports PeldeNor.FileToPDFHelper

Public Module mUpgrade
    '********************************************************************************************************************************************
    ' Descending Functions:
    '   - CheckUpgrade
    '   - IsOutsideNetworkAvailable
    '   - ShowHTMLUpgradeContent
    '********************************************************************************************************************************************
    Public Sub subCheckUpgrade(Optional blnSilent As Boolean = True)
        ' 10:
        Dim strAppVersion As String = ""
        ' 20:
        Dim strAppDate As String = ""
        ' 30:
        Dim lngUpdateVersion As Long = 0
        ' 40:
        Dim msgAnswer As MsgBoxResult
        ' 50:
        Dim strErrMsg As String = ""
        ' 60:
        Dim blnErrorFound As Boolean = False
        ' 70:
        Dim lngCurrentVersion As Long = 0
        ' 80:
        Dim strFeatures As String = ""
        ' 90:
        Dim blnUpgradeAvailable As Boolean = False
        ' 100:
        Dim blnInternetAvailable As Boolean = False
        ' 110:
        Dim blnCatchError As Boolean = True
        ' 120:
        Dim strHTMLContent As String = ""
        ' 130:
        Dim strAppExpiration As String = ""
        ' 140:
        Dim strVersionInformation As String = ""
        ' 150:
        Dim arrParts() As String
        ' 160:
        Dim intItemStartLen As Integer = 0
        ' 170:
        On Error GoTo ProcedureError
        ' 180:
        blnInternetAvailable = True
        ' 190:
        If IsOutsideNetworkAvailable() Then
            ' 200:
            Dim netClient As New WebClient()
            ' 210:
            Dim strURL As String = "https://updates.example/updates/fpw_versioninfo.txt"
            ' 220:
            Dim strFeaturesURL As String = ""
            ' 240:
            On Error Resume Next
            ' 250:
            strFeaturesURL = netClient.DownloadString(strURL)
            ' 260:
            Err.Clear()
            ' 270:
            On Error GoTo ProcedureError
            ' 280:
            If Not strFeaturesURL = "" Then
                ' 290:
                arrParts = Split(strFeaturesURL, "|")
                ' 300:
                On Error Resume Next
                ' 310:
                lngUpdateVersion = arrParts(0)
                ' 320:
                If Err.Number = 13 Then Exit Sub
                '330:
                strAppDate = arrParts(1)
                ' 340:
                On Error Resume Next
                ' 350:
                strAppVersion = arrParts(2)
                ' 360:
                strFeatures = Trim(arrParts(3))
                ' 370:
                Err.Clear()
                ' 380:
                On Error GoTo ProcedureError
                ' 390:
                lngCurrentVersion = fileVersionLong()
                ' 400:
                If lngUpdateVersion > lngCurrentVersion Then
                    ' 410:
                    blnUpgradeAvailable = True
                    ' 420:
                    If strFeatures = "" Then
                        ' 430:
                        msgAnswer = MsgBox(Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strAppVersion & " (" & strAppDate & ")"), "[LF]", vbNewLine & vbNewLine), vbQuestion + vbYesNo, "PeldeNor PDF Converter Process")
                        ' 440:
                        If msgAnswer = vbYes Then
                            ' 450:
                            DownloadUrl()
                            ' 460:
                        End If
                        ' 470:
                    Else
                        ' 480:
                        ShowHTMLUpgradeContent(strAppVersion, strAppDate, strFeatures)
                        ' 490:
                    End If
                    ' 500:
                End If
                ' 510:
            End If
            ' 520:
            netClient = Nothing
            ' 530:
        Else
            ' 540:
            blnInternetAvailable = False
            ' 550:
        End If
        ' 560:
        If blnSilent = False Then
            ' 570:
            If blnCatchError = False Then
                ' 580:
                Exit Sub
                ' 590:
            End If
            ' 600:
            If blnInternetAvailable = False Then
                ' 610:
                PopupMessage(CONST_NO_INTERNET_CONNECTION_AVAILABLE, "PeldeNor PDF Converter Process")
                ' 620:
                Exit Sub
                ' 630:
            End If
            ' 640:
            If blnUpgradeAvailable = False Then
                ' 650:
                PopupMessage(Replace(CONST_NO_NEW_VERSION_AVAILABLE, "[BUILD]", fncAppVersion()), "PeldeNor PDF Converter Process")
                ' 660:
            End If
            ' 670:
        End If
        ' 680:
        Exit Sub
' Most failures in the download and parsing steps are swallowed. A failed download leaves the text
' empty, so nothing is shown, and missing later fields simply stay empty. A first field that will
' not convert to Long raises error 13 and leaves the sub at once, with no message even when
' blnSilent is False. Example: "205|build day|2.0.5|Faster export" against a current value of 204
' opens the HTML window, while "205|build day|2.0.5|" shows the message box instead.
ProcedureError:
        ' 690:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Upgrade.CheckUpgrade")
    End Sub
    '********************************************************************************************************************************************
    ' Descending functions:
    '
    ' Called by:
    '   - CheckUpgrade
    '********************************************************************************************************************************************
    Public Function IsOutsideNetworkAvailable() As Boolean
        ' My.Computer.Network.IsAvailable only says that a network connection exists, not that the
        ' update server answers. An unreachable server is instead caught when the download error
        ' is swallowed in subCheckUpgrade. A False result skips the whole download there.
        If My.Computer.Network.IsAvailable Then
            Return True
        Else
            Return False
        End If
    End Function
    '********************************************************************************************************************************************
    ' Descending functions:
    '
    ' Called by:
    '   - CheckUpgrade
    '********************************************************************************************************************************************
    Public Sub ShowHTMLUpgradeContent(strVersion As String, strDate As String, strFeatures As String)
        ' The feature text is split on vbNewLine, so each line becomes one list item, and blank or
        ' whitespace-only lines are dropped. For example, "Faster export", an empty line and "New
        ' sizes" give two items. Items and version fields are placed into the HTML unchanged.
        On Error GoTo ProcedureError
        '10:
        Dim strContent As String = ""
        '30:
        Dim arrParts = Split(strFeatures, vbNewLine)
        '40:
        strContent = "<html>"
        '50:
        strContent &= "<head>"
        '60:
        strContent &= "<title>New Version</title>"
        '70:
        strContent &= "</head>"
        '80:
        strContent &= "<body><font face='Arial' style='font-size: 9pt'>"
        '90:
        strContent &= "<p>Version: <b>" & strVersion & " (" & strDate & ")</b></p>"
        '100:
        strContent &= "<p>What's new in this version?"
        '110:
        strContent &= "<ul>"
        '120:
        For Each item As String In arrParts
            '130:
            If Not Trim(item) = "" Then
                '140:
                strContent &= "<li><i>" & item & "</i></li>"
                '150:
            End If
            '160:
        Next
        '170:
        strContent &= "</ul></p>"
        '180:
        strContent &= "</font></body>"
        '190:
        strContent &= "</html>"
        '200:
        Dim winNews As New frmUpdates
        '210:
        winNews.wb.DocumentText = strContent
        ' TopMost keeps the dialog above other windows. The label reuses the message-box text but
        ' fills [DATE] with "Build: version Date: date" rather than "Build: version (date)". The
        ' download starts only if the form closes with DialogResult.Yes.
        winNews.TopMost = True
        '220:
        winNews.lblProceed.Text = Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strVersion & " Date: " & strDate), "[LF]", vbNewLine & vbNewLine)
        '230:
        If winNews.ShowDialog = DialogResult.Yes Then
            '240:
            Call DownloadUrl()
            '250:
        End If
        '260:
        Exit Sub
' An error while building or showing the window jumps here, so the download offer is dropped for
' that check.
ProcedureError:
        '270:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Upgrade.ShowHTMLUpgradeContent")
    End Sub
End Module
