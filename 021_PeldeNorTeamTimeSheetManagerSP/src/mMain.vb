''' <summary>
''' The shortest start of the Team TimeSheet manager (SharePoint line): the manager add-in (063)
''' starts it with "section||user||email"; it reads the settings from the SharePoint settings list
''' and opens the section's window: the projects, members or activities list, the templates, the
''' field mappings of appointments or tasks, the search, or a settings panel.
''' </summary>
Public Module mMain

    Public Const TOOLBARNAME As String = "Team TimeSheet Manager Process (SP)"
    Public iAdminSections As eAdminSections
    ' the Outlook fields of appointments and tasks that the mapping window offers
    Public colAllAppointmentFields As New cOutlookFields
    Public colAllTaskFields As New cOutlookFields

    Sub Main()
        Dim arrValues As Object
        Dim strCommand As String

10:     On Error GoTo Catch_Err
20:     Application.EnableVisualStyles()
30:     strCommand = Command()
40:     If strCommand = "" Then Exit Sub
50:     arrValues = Split(Replace(strCommand, "*", " "), "||")
60:     If Not IsNumeric(arrValues(0)) Then Exit Sub
70:     On Error Resume Next
80:     strCurrentUserName = DecodeValue(fNZ(arrValues(1), VariantType.Char, False))
90:     strCurrentUserEmail = DecodeValue(fNZ(arrValues(2), VariantType.Char, False))
100:    On Error GoTo Catch_Err
110:    IsAdminMode = True
140:    objMySettings = New cMySettings
150:    objMySettings.ReadSettings()
160:    objGlobalSettings = New cDBSettings
170:    objUISettings = New cUISettings
180:    If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
            ' no settings list yet: the data-source panel comes first
190:        subLoadSection(eAdminSections.DataSettings)
200:        Exit Sub
210:    End If
220:    If objGlobalSettings.LoadGlobalSettings() Then
            ' the field lists include the team's custom fields and lists
225:        colAllAppointmentFields.LoadAppointmentFields()
227:        colAllTaskFields.LoadTaskFields()
230:        If blnEval Then subLoadSection(CInt(arrValues(0)))
240:    End If
250:    Exit Sub
Catch_Err:
260:    subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub

    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
        Dim objForm As Object = Nothing
10:     On Error GoTo Catch_Err
20:     iAdminSections = iLocalAdminSections
30:     Select Case iLocalAdminSections
            Case eAdminSections.Projects, eAdminSections.Members, eAdminSections.Tasks
40:             objForm = New frmManagerList
50:         Case eAdminSections.EmailTemplates
60:             objForm = New frmTemplates
70:         Case eAdminSections.asReportingAppointment, eAdminSections.asReportingTask
80:             objForm = New fSharePointMapping
90:             objForm.blnAppointmentMode = (iLocalAdminSections = eAdminSections.asReportingAppointment)
100:        Case eAdminSections.asSystemData
110:            objForm = New frmSearch
120:            objForm.SearchMode = enSearchMode.ReportedItems
130:        Case eAdminSections.asSummaryReports
140:            objForm = New frmSearch
150:            objForm.SearchMode = enSearchMode.SummaryReport
160:        Case eAdminSections.asAuditManager
170:            objForm = New frmSearch
180:            objForm.SearchMode = enSearchMode.Audit
190:        Case eAdminSections.asLicense
200:            objForm = New fLicense
210:        Case Else
220:            objForm = New frmManagerSettings
230:    End Select
240:    If objForm IsNot Nothing Then
250:        objForm.ShowDialog()
260:    End If
        Exit Sub
Catch_Err:
270:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

End Module
