' Holds application-wide state for the rest of the program: settings and SharePoint connection
' objects, the current user's identity fields with their paired key names, fixed file and folder
' names, and one progress dialog. showProgressDialog replaces any open dialog with a new one, and
' EndProgressDialog closes it and sets the reference to Nothing.
Imports System.Threading

Public Module mGlobalVariables

    Public objMySettings As cMySettings
    Public objGlobalSettings As cDBSettings
    Public objSharePoint As cSharePointConnection
    Public objSettingsDataSharePoint As cSharePointConnection
    Public blnAppointmentMode As Boolean
    Public blnProceedStatistics As Boolean
    Public objUISettings As cUISettings

    Public CurrentUserID As String = ""
    Public CurrrentUserDisplayName As String = ""
    Public CurrentUserLoginName As String = ""
    Public CurrentUserEmailAddress As String = ""

    Public CurrentUserIDRegName As String = "CurrentUserID"
    Public CurrentUserLoginNameRegName As String = "CurrentUserLoginName"
    Public CurrentUserEmailRegName As String = "CurrentUserEmailRegName"
    Public CurrentUserDisplayNameRegName As String = "CurrentUserDisplayRegName"

    Public strActualInnerListName As String = ""
    Public IsAdminMode As Boolean

    Public Const OLAP_DB_TASK As String = "TeamTimeSheetSPTask.mdb"
    Public Const OLAP_DB_APPOINTMENT As String = "TeamTimeSheetSPAppointment.mdb"
    Public Const MY_TIMESHEET_FOLDER As String = "Team TimeSheet SP"
    Public Const MY_LOG_FILE_NAME As String = "LastPublishedItemLog.txt"

    Public blnDisconnectedNetworkMessageDisplayed As Boolean
    Public OLAP_STATISTICS_FOLDERNAME As String = "Team TimeSheet SP Statistics"

    Public fPopupMessage As frmPopupMessage


    ''' <summary>
    ''' The dialog is created when the module loads, so EndProgressDialog has a form to close even
    ''' before showProgressDialog runs.
    ''' </summary>
    Public fProgressDialog As frmProgressDialog = New frmProgressDialog

    ''' <summary>
    ''' After the first call the reference is Nothing, so repeated calls skip Close.
    ''' </summary>
    Public Sub EndProgressDialog()
        If (Not fProgressDialog Is Nothing) Then
            fProgressDialog.Close()
            fProgressDialog = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Closing the old dialog first keeps only one form referenced. DoEvents and the 500 ms sleep
    ''' let the new form paint before the caller continues on the UI thread.
    ''' </summary>
    Public Sub showProgressDialog()
10:     On Error Resume Next
20:     If (Not fProgressDialog Is Nothing) Then
30:         fProgressDialog.Close()
40:         fProgressDialog = Nothing
50:     End If

60:     fProgressDialog = New frmProgressDialog
70:     fProgressDialog.pb.Visible = True
80:     fProgressDialog.Show()
90:     Application.DoEvents()
100:    Thread.Sleep(500)
110:    Err.Clear()
120:    Exit Sub
130:    subGlobalErrorHandler(Err, Erl(), "App.showProgressDialog", "")
    End Sub
End Module
