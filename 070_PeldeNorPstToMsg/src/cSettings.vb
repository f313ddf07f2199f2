''' <summary>
''' Program settings kept in HKCU\Software\PeldeNor\PTMSGC\Settings: the licence XML, and how the
''' .msg files are named (up to five fields of the item and the separators between them) for mail,
''' appointments and tasks.
''' </summary>
Public Class cSettings
    Public strLicenseXML As String = ""
    Public DateFormatToUse As String = ""
    Public strDefaultNameMail1, strDefaultNameMail2, strDefaultNameMail3, strDefaultNameMail4, strDefaultNameMail5 As String
    Public strDefaultNameSeparatorMail, strDefaultNameSeparatorMail2, strDefaultNameSeparatorMail3, strDefaultNameSeparatorMail4 As String
    Public strDefaultNameAppointment1, strDefaultNameAppointment2, strDefaultNameAppointment3, strDefaultNameAppointment4, strDefaultNameAppointment5 As String
    Public strDefaultNameSeparatorAppointment, strDefaultNameSeparatorAppointment2, strDefaultNameSeparatorAppointment3, strDefaultNameSeparatorAppointment4 As String
    Public strDefaultNameTask1, strDefaultNameTask2, strDefaultNameTask3, strDefaultNameTask4, strDefaultNameTask5 As String
    Public strDefaultNameSeparatorTask, strDefaultNameSeparatorTask2, strDefaultNameSeparatorTask3, strDefaultNameSeparatorTask4 As String

    Private Shared Function R(strName As String, strDefault As String) As String
        Return ReadSettingFromRegistry("Settings", strName, strDefault)
    End Function

    Public Sub ReadSettings()
10:     On Error GoTo L0
20:     strLicenseXML = R("License", "")
30:     DateFormatToUse = R("DateFormatToUse", "yyyy-MM-dd HHmm")
40:     strDefaultNameMail1 = R("DefaultNameMail1", "Subject") : strDefaultNameMail2 = R("DefaultNameMail2", "") : strDefaultNameMail3 = R("DefaultNameMail3", "")
50:     strDefaultNameMail4 = R("DefaultNameMail4", "") : strDefaultNameMail5 = R("DefaultNameMail5", "")
60:     strDefaultNameSeparatorMail = R("DefaultNameSeparatorMail", "None") : strDefaultNameSeparatorMail2 = R("DefaultNameSeparatorMail2", "None")
70:     strDefaultNameSeparatorMail3 = R("DefaultNameSeparatorMail3", "None") : strDefaultNameSeparatorMail4 = R("DefaultNameSeparatorMail4", "None")
80:     strDefaultNameAppointment1 = R("DefaultNameAppointment1", "Subject") : strDefaultNameAppointment2 = R("DefaultNameAppointment2", "") : strDefaultNameAppointment3 = R("DefaultNameAppointment3", "")
90:     strDefaultNameAppointment4 = R("DefaultNameAppointment4", "") : strDefaultNameAppointment5 = R("DefaultNameAppointment5", "")
100:    strDefaultNameSeparatorAppointment = R("DefaultNameSeparatorAppointment", "None") : strDefaultNameSeparatorAppointment2 = R("DefaultNameSeparatorAppointment2", "None")
110:    strDefaultNameSeparatorAppointment3 = R("DefaultNameSeparatorAppointment3", "None") : strDefaultNameSeparatorAppointment4 = R("DefaultNameSeparatorAppointment4", "None")
120:    strDefaultNameTask1 = R("DefaultNameTask1", "Subject") : strDefaultNameTask2 = R("DefaultNameTask2", "") : strDefaultNameTask3 = R("DefaultNameTask3", "")
130:    strDefaultNameTask4 = R("DefaultNameTask4", "") : strDefaultNameTask5 = R("DefaultNameTask5", "")
140:    strDefaultNameSeparatorTask = R("DefaultNameSeparatorTask", "None") : strDefaultNameSeparatorTask2 = R("DefaultNameSeparatorTask2", "None")
150:    strDefaultNameSeparatorTask3 = R("DefaultNameSeparatorTask3", "None") : strDefaultNameSeparatorTask4 = R("DefaultNameSeparatorTask4", "None")
160:    Exit Sub
L0:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.ReadSettings")
    End Sub

    Public Sub WriteRegLicense(strXML As String)
10:     On Error GoTo L0
20:     strLicenseXML = strXML
30:     WriteSettingToRegistry("Settings", "License", strXML)
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteRegLicense")
    End Sub
End Class
