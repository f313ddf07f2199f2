Imports Microsoft.Win32

''' <summary>
''' What the client (034) and the manager (021) share: the check of the mandatory list mappings, the
''' web address of a published time sheet, the reset of the program's registry key and the texts
''' of the data-source panel.
''' </summary>
Public Module mClientSP

    Public LANG_CLICK_SAVE_TO_CONTINUE As String = "Click Save to continue."
    Public LANG_CONFIRMATION_RESET_DATA_SOURCE As String = "Are you sure you want to reset the data source? All the settings of this program on this computer will be removed."
    Public LANG_NO_DATA_SOURCE_FOUND As String = "No data source was found at the given address."
    Public LANG_DATA_SOURCE_CONNECTION_SUCCEED As String = "The connection to the data source succeeded."
    Public LANG_DATA_SOURCE_CONNECTION_FAILED As String = "The connection to the data source failed."
    Public LANG_DATA_SOURCE_SPECIFY As String = "Please specify the data source."
    Public LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED As String = "(Note: If the list 'TeamTimeSheetSettings' does not exist in the specified site, a new one will be created automatically)"
    Public LANG_ADMIN_ENTER_SETTING_LIST_URL As String = "Please specify a SharePoint site where the Team TimeSheet Settings list is located, or to be created!"

    ''' <summary>
    ''' The captions of the mandatory time-sheet fields that the mapping lacks, separated by
    ''' commas; empty when all are mapped.
    ''' </summary>
    Public Function UnMappedFields(ByVal objMappings As cMappings) As String
        Dim strMissing As String = ""
10:     On Error GoTo L0
20:     For Each strField As String In MandatoryTimeSheetFields
30:         If objMappings Is Nothing OrElse Trim(objMappings.GetSharePointField(strField)) = "" Then
40:             strMissing = strMissing & IIf(strMissing = "", "", ", ") & strField
50:         End If
60:     Next
70:     Return strMissing
L0:
80:     subGlobalErrorHandler(Err, Erl(), "mClientSP.UnMappedFields", "")
        Return strMissing
    End Function

    ''' <summary>The display page of a published time sheet in the appointment or task list.</summary>
    Public Function GetReportURL(ByVal intReportID As Integer) As String
        Dim strSite As String
        Dim strList As String
10:     On Error GoTo L0
20:     If blnAppointmentMode Then
30:         strSite = objGlobalSettings.AppointmentListURL
40:         strList = objGlobalSettings.AppointmentListName
50:     Else
60:         strSite = objGlobalSettings.TaskListURL
70:         strList = objGlobalSettings.TaskListName
80:     End If
90:     Return fncClearEndSlash(strSite) & "/Lists/" & Uri.EscapeDataString(strList & "") & "/DispForm.aspx?ID=" & intReportID
L0:
100:    subGlobalErrorHandler(Err, Erl(), "mClientSP.GetReportURL", CStr(intReportID))
        Return ""
    End Function

    ''' <summary>Removes HKCU\Software\PeldeNor\TTS with everything under it.</summary>
    Public Sub DeleteRootKey()
10:     On Error GoTo L0
20:     Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        Exit Sub
L0:
30:     subGlobalErrorHandler(Err, Erl(), "mClientSP.DeleteRootKey", "")
    End Sub

End Module
