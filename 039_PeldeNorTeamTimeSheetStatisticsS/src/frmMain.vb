' Starts from a pipe-separated command line passed by Outlook, picks the appointment or task
' database, builds an OLE DB connection string and hands it to the matching cube loader. Load
' restores UI and registry settings first, then parses the arguments, reads the Outlook version
' and the stored settings, and only then loads a cube. Closing saves both kinds of settings back.
' The encode and decode pair swaps spaces for a marker so paths survive being passed as arguments.
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommonSP.mRedemption
Imports PeldeNor.TeamTimeSheetCommonSP.mErrorKBDialog
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonSubs
Imports PeldeNor.TeamTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Database file names appended to the local data folder; appointment mode chooses which one is
    ''' opened.
    ''' </summary>
    Const OLAP_DB_TASK = "TeamTimeSheetSPTask.mdb"
    Const OLAP_DB_APPOINTMENT = "TeamTimeSheetSPAppointment.mdb"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Functions"
    ''' <summary>
    ''' Strips one trailing slash or backslash so a backslash can be appended without doubling, e.g.
    ''' "C:\Data\" becomes "C:\Data". An empty path comes back empty.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        On Error Resume Next

        If Strings.Right(strPath, 1) = "/" Or Strings.Right(strPath, 1) = "\" Then
            fncClearEndSlash = Strings.Left(strPath, Len(strPath) - 1)
        Else
            fncClearEndSlash = strPath
        End If

        Err.Clear()
    End Function
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Settings are saved while closing, before the controls they are read from are disposed.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'save UI settings before form is gone
        SaveUISettings()
        SaveSettingsToRegistry()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strCommands As Object
        'parameters from Outlook
        '0=appointmentmode
        '1=admin mode
        '2=usetotaltask
        '3=local OLAP DB path
        Dim strParams = ""
        Dim strRawProvider As String = ""
        Dim strEncodedPath As String = ""
        Dim strDBPath As String = ""

        OpenUISettings()

        ReadSettingsFromRegistry()

        ' Errors while parsing the arguments jump to L0; from the Resume Next below onward, errors
        ' are ignored instead.
        On Error GoTo L0

        strParams = Command()

        If strParams = "" Then
            subSendMessage("This tool is not designed to be run directly! Please run it from the Team TimeSheet menu in your Outlook interface!", False)
            SubEnd()
        End If

        'replace the asterisk's that substituted the space's that Outlook steals
        strParams = Replace(strParams, "*", " ")

        ' Input such as "True|False|True|path" splits into four fields; fewer fields raise an
        ' index error that is handled at L0.
        strCommands = Split(strParams, "|")

        blnAppointmentMode = strCommands(0)

        IsAdminMode = strCommands(1)

        blnUseTotalTask = strCommands(2)

        'get the passed path parameter and decode it
        strEncodedPath = DecodeValue(fNZ(strCommands(3), VariantType.Char, False))

        '64bit Bit Check
        Bit64App = IsOutlook64Bit()

        On Error Resume Next

        'read Outlook version # to check whether to load DB_PROVIDER variable
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

        If blnAppointmentMode Then
            strDBPath = fncClearEndSlash(getLocalOLAPDB) & "\" & OLAP_DB_APPOINTMENT
        Else
            strDBPath = fncClearEndSlash(getLocalOLAPDB) & "\" & OLAP_DB_TASK
        End If

        ' Versions below 12 use the Jet 4.0 provider and 12 or above use ACE 12.0. The registry
        ' default of "0" therefore selects Jet.
        If intOutlookVersion < 12 Then
            strRawProvider = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBPath
        Else
            strRawProvider = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDBPath
        End If

        objMySettings = New cMySettings()

        objMySettings.ReadSettings()

        If objMySettings.SharePointSettingsSiteURL = "" Then
            subSendMessage("You have not configured a TimeSheet Settings SharePoint list yet!", False)

            SubEnd()
        End If

        If blnAppointmentMode Then
            Me.subLoadAppointmentCube(strRawProvider, strEncodedPath)
        Else
            Me.subLoadTaskCube(strRawProvider, strEncodedPath)
        End If


        Exit Sub
L0:
        ' A missing ACE provider gets its own help page and the error is cleared; every other
        ' error goes to the general handler.
        If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
            'Interface with outlook not set-up so
            'the Access Database on the workstation is not registered

            ShowErrorPeldeNorKBSite("https://www.helpdesk.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/", Err, Erl, "OLAP.fMain.LoadDB")

            Err.Clear()
        Else
            subGlobalErrorHandler(Err, Erl, "OLAP.fMain.LoadDB", "")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Replaces each space with "*_*", and DecodeParameterFriendly reverses this, e.g. "C:\My Data"
    ''' becomes "C:\My*_*Data" and back.
    ''' </summary>
    Function EncodeParameterFriendly(ByVal strDBPath As String) As String
        Dim newValue As String

        newValue = Replace(strDBPath, " ", "*_*")

        EncodeParameterFriendly = newValue
    End Function

    Function DecodeParameterFriendly(ByVal strRawPath As String) As String
        Dim newValue As String

        newValue = Replace(strRawPath, "*_*", " ")

        DecodeParameterFriendly = newValue
    End Function
End Class
