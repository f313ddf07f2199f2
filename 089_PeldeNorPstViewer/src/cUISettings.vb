''' <summary>
''' Loads and saves the viewer's window layout, sorting, splitters, folders and licence text as
''' registry values.
''' </summary>
Public Class cUISettings
    Public Col_Subject As Integer
    Public Col_From As Integer
    Public Col_To As Integer
    Public Col_Cc As Integer
    Public Col_Received As Integer
    Public Col_Size As Integer
    Public Col_MessageClass As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer
    Public SortingColumnName As String
    Public SortingColumnOrder As String
    Public intSplitterPST As Integer
    Public intSplitterPreview As Integer
    Public blnVerticalPreview As Boolean
    Public EmailDestinationFolder As String
    Public strDestinationFolder As String
    ''' <summary>The folder the Open dialog starts in (the last PST opened).</summary>
    Public strPSTFolder As String = ""
    Public strLicenseXML As String
    Public intQueueListInfo As Integer = 0


    ''' <summary>
    ''' The field is set before the write, so it holds the new text even if encrypting or writing
    ''' fails. Errors here are cleared and never reported.
    ''' </summary>
    Public Sub WriteRegLicense(strXML As String)
10:
        On Error Resume Next
20:
        strLicenseXML = strXML
        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))
40:
        Err.Clear()
50:
        Exit Sub
    End Sub

    ''' <summary>
    ''' The text defaults are converted into the numeric fields. If a stored value cannot be
    ''' converted, the jump to the handler skips every later read, and those fields keep their
    ''' earlier values.
    ''' </summary>
    Public Sub ReadUICommon()
10:
        On Error GoTo ErrorHandler
20:
        Col_Subject = ReadSettingFromRegistry("", "Col_Subject", "250")
30:
        Col_From = ReadSettingFromRegistry("", "Col_From", "150")
40:
        Col_To = ReadSettingFromRegistry("", "Col_To", "150")
50:
        Col_Cc = ReadSettingFromRegistry("", "Col_Cc", "150")
60:
        Col_Received = ReadSettingFromRegistry("", "Col_Received", "200")
70:
        Col_Size = ReadSettingFromRegistry("", "Col_Size", "100")
80:
        Col_MessageClass = ReadSettingFromRegistry("", "Col_MessageClass", "100")
90:
        Form_Width = ReadSettingFromRegistry("", "Form_Width", "800")
100:
        Form_Height = ReadSettingFromRegistry("", "Form_Height", "600")

110:
        WindowState = ReadSettingFromRegistry("", "WindowState", "0")


120:
        SortingColumnName = ReadSettingFromRegistry("", "SortingColumnName", "")
130:
        SortingColumnOrder = ReadSettingFromRegistry("", "SortingColumnOrder", "")

140:
        intSplitterPST = ReadSettingFromRegistry("", "intSplitterPST", "250")
150:
        intSplitterPreview = ReadSettingFromRegistry("", "intSplitterPreview", "200")

160:
        ' A stored "0" reads as False. SaveUICommon writes True as -1, which reads back as True.
        blnVerticalPreview = ReadSettingFromRegistry("", "blnVerticalPreview", "0")


170:
        EmailDestinationFolder = ReadSettingFromRegistry("", "EmailDestinationFolder", "")
180:
        strDestinationFolder = ReadSettingFromRegistry("", "strDestinationFolder", "")
        strPSTFolder = ReadSettingFromRegistry("", "strPSTFolder", "")

190:
        ' When the value is absent this gives 1, not the field's initial 0.
        intQueueListInfo = ReadSettingFromRegistry("", "intQueueListInfo", "1")


220:
        ' The value is stored encrypted. An empty value is left as it is and not decrypted.
        strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
230:
        If strLicenseXML <> "" Then
240:
            strLicenseXML = fncDecrypt(strLicenseXML)
250:
        End If

260:
        Exit Sub

ErrorHandler:
270:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Outlook.ReadUICommon")
    End Sub

    ''' <summary>
    ''' The licence text is not written here; only WriteRegLicense stores it.
    ''' </summary>
    Public Sub SaveUICommon()

10:
        On Error GoTo ErrorHandler
20:
        WriteSettingToRegistry("", "Col_Subject", Col_Subject)
30:
        WriteSettingToRegistry("", "Col_From", Col_From)
40:
        WriteSettingToRegistry("", "Col_To", Col_To)
50:
        WriteSettingToRegistry("", "Col_Cc", Col_Cc)
60:
        WriteSettingToRegistry("", "Col_Received", Col_Received)
70:
        WriteSettingToRegistry("", "Col_Size", Col_Size)
80:
        WriteSettingToRegistry("", "Col_MessageClass", Col_MessageClass)
90:
        WriteSettingToRegistry("", "Form_Width", Form_Width)
100:
        WriteSettingToRegistry("", "Form_Height", Form_Height)
110:
        WriteSettingToRegistry("", "WindowState", WindowState)


120:
        WriteSettingToRegistry("", "SortingColumnName", SortingColumnName)
130:
        WriteSettingToRegistry("", "SortingColumnOrder", SortingColumnOrder)
140:
        WriteSettingToRegistry("", "intSplitterPST", intSplitterPST)
150:
        WriteSettingToRegistry("", "intSplitterPreview", intSplitterPreview)
160:
        WriteSettingToRegistry("", "blnVerticalPreview", CInt(blnVerticalPreview))
170:
        WriteSettingToRegistry("", "EmailDestinationFolder", EmailDestinationFolder)
180:
        WriteSettingToRegistry("", "strDestinationFolder", strDestinationFolder)
        WriteSettingToRegistry("", "strPSTFolder", strPSTFolder)

220:
        WriteSettingToRegistry("", "intQueueListInfo", intQueueListInfo)

230:
        Exit Sub

ErrorHandler:
240:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Outlook.SaveUICommon")
    End Sub
End Class
