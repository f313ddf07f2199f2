''' <summary>
''' Holds process-wide state shared across the program: fixed folder and log file names, settings
''' objects, mode flags and a single progress dialog. The two subs below open and close that dialog
''' so that at most one is shown at a time.
''' </summary>
Public Module mGlobalVariables
    Public OLAP_STATISTICS_FOLDERNAME As String = "Personal TimeSheet Statistics"

    Public fProgressDialog As New frmProgressDialog()
    Public fPopupMessage As frmPopupMessage
    Public iAdminSections As eAdminSections
    Public objMySettings As cMySettings
    Public objGlobalSettings As cDBSettings

    Public blnAppointmentMode As Boolean
    Public blnProceedStatistics As Boolean

    Public objUISettings As cUISettings


    Public blnDBConfigureFromSettings As Boolean
    Public blnDBConfigureFromClientLook As Boolean
    Public blnExportOldDataToNewDB As Boolean

    Public Const MY_TIMESHEET_FOLDER As String = "Personal TimeSheet"
    Public Const MY_LOG_FILE_NAME As String = "LastPublishedItemLog.txt"

    Public blnDisconnectedNetworkMessageDisplayed As Boolean

    Public Sub EndProgressDialog()
        If fProgressDialog IsNot Nothing Then
            fProgressDialog.Close()
            ' Clearing the reference after Close tells later calls that no dialog is open.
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
        fProgressDialog = New frmProgressDialog()

        fProgressDialog.pb.Visible = True
        fProgressDialog.Show()

        'Ensure the MARQUEE style is still running
        Application.DoEvents()
        ' DoEvents lets the new form paint, and the half-second sleep keeps it on screen before
        ' the caller's work begins.
        Threading.Thread.Sleep(500)

        Err.Clear()
        Exit Sub
    End Sub
End Module
