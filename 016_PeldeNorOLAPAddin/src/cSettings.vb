Imports PeldeNor.OLAP.Helper

''' <summary>
''' The add-in's general options, kept under Software\PeldeNor\OSO\Settings: whether pop-up
''' messages are shown and for how many seconds.
''' </summary>
Public Class cSettings
    Public blnShowPopups As Boolean = True
    Public intPopupSeconds As Integer = 8

    Public Sub ReadSettings()
        On Error Resume Next
        blnShowPopups = (ReadSettingFromRegistry("Settings", "ShowPopups", "1") <> "0")
        intPopupSeconds = CInt(ReadSettingFromRegistry("Settings", "PopupSeconds", "8"))
        If intPopupSeconds < 1 Then intPopupSeconds = 8
        Err.Clear()
    End Sub

    Public Sub SaveSettings()
        On Error Resume Next
        WriteSettingToRegistry("Settings", "ShowPopups", If(blnShowPopups, "1", "0"))
        WriteSettingToRegistry("Settings", "PopupSeconds", CStr(intPopupSeconds))
        Err.Clear()
    End Sub
End Class

Public Module mSettings
    Public objGlobalSettings As cSettings
End Module
