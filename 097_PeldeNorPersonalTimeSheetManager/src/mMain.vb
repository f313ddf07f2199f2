Imports PeldeNor.PersonalTimeSheetCommonSP

''' <summary>
''' The ManagerSP program that the add-in (012) starts with "section||name||email" ("*" standing for
''' spaces): reads the personal settings (registry PTS) and opens the section's window — the
''' projects, activities or members list (frmManagerList), the search of reported time sheets (frmSearch)
''' or the reporting options (frmManagerSettings).
''' </summary>
Public Module mMain
    Public Const TOOLBARNAME As String = "Personal TimeSheet Manager (SP)"

    ''' <summary>The section the program was started for (read by frmManagerList and frmManagerSettings).</summary>
    Public iAdminSections As eAdminSections

    Sub Main()
        On Error GoTo ErrorHandler

        Application.EnableVisualStyles()

        Dim strCommand As String = Command()
        If strCommand = "" Then Exit Sub

        strCommand = Replace(strCommand, "*", " ")
        Dim ArgList As Object = Split(strCommand, "||")
        If UBound(ArgList) < 2 Or Not IsNumeric(ArgList(0)) Then Exit Sub

        strCurrentUserName = DecodeValue(fNZ(ArgList(1), vbChar, False))
        strCurrentUserEmail = DecodeValue(fNZ(ArgList(2), vbChar, False))
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")
        Bit64App = IsOutlook64Bit()

        StartRdoSession(False)
        objMySettings = New cMySettings()
        objMySettings.ReadSettings(True)
        objUISettings = New cUISettings()

        Call subLoadSection(CInt(ArgList(0)))
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "mMain.Main", strCommand)
    End Sub

    ''' <summary>Opens the window of one section; on a save the add-in is told to reload the settings (the list window pipes "0" itself, the settings window 1).</summary>
    Public Sub subLoadSection(ByVal enuSection As eAdminSections)
        On Error GoTo ErrorHandler

10:     iAdminSections = enuSection
20:     Select Case enuSection
            Case eAdminSections.AdminProjects, eAdminSections.AdminActivities, eAdminSections.AdminMembers
30:             Dim frmList As New frmManagerList
40:             frmList.ShowDialog()
45:         Case eAdminSections.Search
50:             Dim frmFind As New frmSearch
55:             frmFind.ShowDialog()
60:         Case Else
70:             Dim frmSettings As New frmManagerSettings
80:             frmSettings.ShowDialog()
90:             If frmSettings.IsSaved Then subSendMessage(1)
100:    End Select
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "mMain.subLoadSection", CStr(enuSection))
    End Sub
End Module
