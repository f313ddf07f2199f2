' Holds process-wide shared state: the settings and SharePoint connection objects, the current
' user's identity values, mode flags, and file and folder name constants. It also owns a single
' progress dialog. showProgressDialog always closes any existing dialog before showing a fresh
' one, and EndProgressDialog closes it and clears the field. Other code reads and writes these
' members directly, so they must be set before anything depends on them.
Imports PeldeNor.PersonalTimeSheetCommonSP.mGlobalVariables

Public Module mGlobalVariables

    Public objMySettings As cMySettings

    Public objSharePoint As cSharePointConnection

    ''' <summary>The settings under the name the forms shared with the database line (087 frmColumns) read.</summary>
    Public ReadOnly Property objGlobalSettings As cMySettings
        Get
            ' Returns the same object as objMySettings, so it is Nothing until objMySettings is
            ' assigned.
            Return objMySettings
        End Get
    End Property

    ''' <summary>
    ''' These start as empty strings rather than Nothing, so comparisons and concatenation work
    ''' before a user is known.
    ''' </summary>
    Public CurrentUserID As String = ""
    Public CurrrentUserDisplayName As String = ""
    Public CurrentUserLoginName As String = ""
    Public CurrentUserEmailAddress As String = ""

    Public CurrentUserIDRegName As String = "CurrentUserID"
    Public CurrentUserLoginNameRegName As String = "CurrentUserLoginName"
    Public CurrentUserEmailRegName As String = "CurrentUserEmailRegName"
    Public CurrentUserDisplayNameRegName As String = "CurrentUserDisplayRegName"


    ''*****************************************************************************************************************
    ''Check this is call appointment or task
    ''*****************************************************************************************************************
    Public blnAppointmentMode As Boolean

    Public strActualInnerListName As String = ""

    '***************************************************************************************************************************
    'Allows Statistics recording to occur
    '***************************************************************************************************************************
    Public blnProceedStatistics As Boolean
    Public OLAP_STATISTICS_FOLDERNAME As String = "Personal TimeSheet SP Statistics"

    Public objUISettings As cUISettings
    Public Const OLAP_DB_TASK As String = "PersonalTimeSheetSPTask.mdb"
    Public Const OLAP_DB_APPOINTMENT As String = "PersonalTimeSheetSPAppointment.mdb"

    Public Const MY_TIMESHEET_FOLDER As String = "Personal TimeSheet SP"

    Public Const MY_LOG_FILE_NAME As String = "LastPublishedItemLog.txt"

    ''' <summary>
    ''' Created when the module loads, so EndProgressDialog has an instance to close even if
    ''' showProgressDialog was never called.
    ''' </summary>
    Public fProgressDialog As New frmProgressDialog

    Public Sub EndProgressDialog()

        ' After the first call the field is Nothing, so later calls do nothing.
        If fProgressDialog IsNot Nothing Then
            fProgressDialog.Close()
            fProgressDialog = Nothing
        End If
    End Sub
    Public blnDisconnectedNetworkMessageDisplayed As Boolean
    Public fPopupMessage As frmPopupMessage

    ''' <summary>
    ''' DoEvents lets the new form paint, and the 500 ms sleep holds it on screen briefly before the
    ''' caller continues.
    ''' </summary>
    Public Sub showProgressDialog()
10:     On Error GoTo Err_Handler

20:     If fProgressDialog IsNot Nothing Then
30:         fProgressDialog.Close()
40:         fProgressDialog = Nothing
50:     End If
60:     fProgressDialog = New frmProgressDialog
70:     fProgressDialog.pb.Visible = True
80:     fProgressDialog.Show()
90:     System.Windows.Forms.Application.DoEvents()
100:    System.Threading.Thread.Sleep(500)
110:    Err.Clear()
120:    Exit Sub
' The numeric line labels let Erl pass the failing step to subGlobalErrorHandler, along with the
' routine name.
Err_Handler:
130:    subGlobalErrorHandler(Err, Erl, "App.showProgressDialog", "")
    End Sub

End Module
