''' <summary>
''' Window size, list column widths and chosen folders, stored under the "UISettings" section.
''' </summary>
Public Class cUISettings
    Public Col_Subject As Integer
    Public Col_From As Integer
    Public Col_To As Integer
    Public Col_Received As Integer
    Public Col_Size As Integer

    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer
    Public intSplitterPST As Integer
    Public strDestinationFolder As String
    Public strPSTFolder As String

    Public FolderDestinationFolder As String = ""
    Public EmailDestinationFolder As String

    ''' <summary>The folder conversion choices of fSaveAsPdfImap (PDF layout and attachment options).</summary>
    Public PstDestinationFolder As String = ""
    Public PstPdfType As Integer = 0
    Public PstAttachmentOptionsEmail As Integer = 0
    Public PstAttachmentOptionsFolder As Integer = 0
    Public PstAttachmentOptionsPST As Integer = 0

    ''' <summary>
    ''' With Resume Next, a stored value CInt cannot convert leaves that field at its prior value, 0
    ''' on first use. Reading then goes on with the next key. Defaults apply only when a key is
    ''' missing, e.g. a form size of 800 by 600.
    ''' </summary>
    Public Sub ReadUICommon()
10:     On Error Resume Next

100:    FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
120:    EmailDestinationFolder = ReadSettingFromRegistry("UISettings", "EmailDestinationFolder", "")
130:    Col_Subject = CInt(ReadSettingFromRegistry("UISettings", "Col_Subject", "250"))
140:    Col_From = CInt(ReadSettingFromRegistry("UISettings", "Col_From", "150"))
150:    Col_To = CInt(ReadSettingFromRegistry("UISettings", "Col_To", "150"))
160:    Col_Received = CInt(ReadSettingFromRegistry("UISettings", "Col_Received", "200"))
170:    Col_Size = CInt(ReadSettingFromRegistry("UISettings", "Col_Size", "100"))
190:    Form_Width = CInt(ReadSettingFromRegistry("UISettings", "Form_Width", "800"))
200:    Form_Height = CInt(ReadSettingFromRegistry("UISettings", "Form_Height", "600"))
        WindowState = CInt(ReadSettingFromRegistry("UISettings", "WindowState", "0"))
230:    intSplitterPST = CInt(ReadSettingFromRegistry("UISettings", "intSplitterPST", "250"))
260:    strDestinationFolder = ReadSettingFromRegistry("UISettings", "strDestinationFolder", "")
270:    strPSTFolder = ReadSettingFromRegistry("UISettings", "strPSTFolder", "")
        PstDestinationFolder = ReadSettingFromRegistry("UISettings", "PstDestinationFolder", "")
        PstPdfType = CInt(ReadSettingFromRegistry("UISettings", "PstPdfType", "0"))
        PstAttachmentOptionsEmail = CInt(ReadSettingFromRegistry("UISettings", "PstAttachmentOptionsEmail", "0"))
        PstAttachmentOptionsFolder = CInt(ReadSettingFromRegistry("UISettings", "PstAttachmentOptionsFolder", "0"))
        PstAttachmentOptionsPST = CInt(ReadSettingFromRegistry("UISettings", "PstAttachmentOptionsPST", "0"))

290:    Err.Clear()
    End Sub
    ''' <summary>
    ''' Errors are skipped, so one failed write does not stop the rest. Key names must match
    ''' ReadUICommon for values to round-trip.
    ''' </summary>
    Public Sub SaveUICommon()

10:     On Error Resume Next
100:    WriteSettingToRegistry("UISettings", "FolderDestinationFolder", FolderDestinationFolder)
        WriteSettingToRegistry("UISettings", "PstDestinationFolder", PstDestinationFolder)
        WriteSettingToRegistry("UISettings", "PstPdfType", CStr(PstPdfType))
        WriteSettingToRegistry("UISettings", "PstAttachmentOptionsEmail", CStr(PstAttachmentOptionsEmail))
        WriteSettingToRegistry("UISettings", "PstAttachmentOptionsFolder", CStr(PstAttachmentOptionsFolder))
        WriteSettingToRegistry("UISettings", "PstAttachmentOptionsPST", CStr(PstAttachmentOptionsPST))
120:    WriteSettingToRegistry("UISettings", "EmailDestinationFolder", EmailDestinationFolder)
130:    WriteSettingToRegistry("UISettings", "Col_Subject", CStr(Col_Subject))
140:    WriteSettingToRegistry("UISettings", "Col_From", CStr(Col_From))
150:    WriteSettingToRegistry("UISettings", "Col_To", CStr(Col_To))
160:    WriteSettingToRegistry("UISettings", "Col_Received", CStr(Col_Received))
170:    WriteSettingToRegistry("UISettings", "Col_Size", CStr(Col_Size))
190:    WriteSettingToRegistry("UISettings", "Form_Width", CStr(Form_Width))
200:    WriteSettingToRegistry("UISettings", "Form_Height", CStr(Form_Height))
        WriteSettingToRegistry("UISettings", "WindowState", CStr(WindowState))
240:    WriteSettingToRegistry("UISettings", "intSplitterPST", CStr(intSplitterPST))
270:    WriteSettingToRegistry("UISettings", "strDestinationFolder", strDestinationFolder)
280:    WriteSettingToRegistry("UISettings", "strPSTFolder", strPSTFolder)
290:    Err.Clear()
    End Sub

End Class
