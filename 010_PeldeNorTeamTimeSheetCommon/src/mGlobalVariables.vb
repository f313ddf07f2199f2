Public Module mGlobalVariables
    Public OLAP_STATISTICS_FOLDERNAME As String = "Team TimeSheet Statistics"

    ''' <summary>
    ''' Created once at load. showProgressDialog always replaces it, and EndProgressDialog leaves it
    ''' Nothing.
    ''' </summary>
    Public fProgressDialog As New frmProgressDialog()
    Public fPopupMessage As frmPopupMessage
    Public iAdminSections As eAdminSections
    Public objMySettings As cMySettings
    Public objGlobalSettings As cDBSettings

    Public blnAppointmentMode As Boolean
    Public blnProceedStatistics As Boolean

    Public objUISettings As cUISettings

    ' True in the Manager process (056): the manager sees and edits every member's entries.
    Public IsAdminMode As Boolean


    Public blnDBConfigureFromSettings As Boolean
    Public blnDBConfigureFromClientLook As Boolean
    Public blnExportOldDataToNewDB As Boolean

    Public Const MY_TIMESHEET_FOLDER As String = "Team TimeSheet"
    Public Const MY_LOG_FILE_NAME As String = "LastPublishedItemLog.txt"

    Public blnDisconnectedNetworkMessageDisplayed As Boolean

    Public Sub EndProgressDialog()
        ' A second call finds Nothing and does nothing.
        If fProgressDialog IsNot Nothing Then
            fProgressDialog.Close()
            fProgressDialog = Nothing
        End If
    End Sub
    Public Sub showProgressDialog()
        On Error Resume Next

        'Disable multiple use of progress dialog
        If fProgressDialog IsNot Nothing Then
            fProgressDialog.Close()
            fProgressDialog = Nothing
        End If
        ' A closed form is disposed and cannot be shown again, so each call makes a new instance.
        fProgressDialog = New frmProgressDialog()

        fProgressDialog.pb.Visible = True
        fProgressDialog.Show()

        'Ensure the MARQUEE style is still running
        Application.DoEvents()
        ' Blocks the UI thread for half a second on every call.
        Threading.Thread.Sleep(500)

        Err.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' The Manager add-in (060) is registered to load with Outlook (LoadBehavior 3) on this machine.
    ''' </summary>
    Public Function IsManagerAddinRunningInOutlook() As Boolean
       10  : On Error GoTo ERROR_HANDLER
        Dim strAddinLoadBehaviour As String = ""
        Dim strAddinPath As String = "Software\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddin.AddinModule"
        Dim strAddinPath1 As String = "Software\Wow6432Node\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddin.AddinModule"
       40  : On Error Resume Next
       50  : strAddinLoadBehaviour = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, strAddinPath, "LoadBehavior", ""))
       60  : If strAddinLoadBehaviour = "" Then
       70      : strAddinLoadBehaviour = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strAddinPath, "LoadBehavior", ""))
       80  : End If
       90  : If strAddinLoadBehaviour = "" Then
       100     : strAddinLoadBehaviour = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, strAddinPath1, "LoadBehavior", ""))
       110 : End If
       120 : If strAddinLoadBehaviour = "" Then
       130     : strAddinLoadBehaviour = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strAddinPath1, "LoadBehavior", ""))
       140 : End If
       150 : If strAddinLoadBehaviour = "3" Then
       160     : IsManagerAddinRunningInOutlook = True
       170 : Else
       180     : IsManagerAddinRunningInOutlook = False
       190 : End If

       200 : Err.Clear()
       210 : Exit Function
ERROR_HANDLER:
220 : Call subGlobalErrorHandler(Err, Erl(), "IsManagerAddinRunningInOutlook", "")
    End Function
End Module
