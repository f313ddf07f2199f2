' Loads and shows time-sheet statistics as an OLAP cube, using a connection string taken either
' from the command line or from saved settings. On load the form restores UI and registry
' settings, builds a "parts|flag|user" string, asks which statistics to show, and splits that
' string to get the database parts, the admin flag and the user name. The database part and the
' user configure the cube settings, whose dictionary decides admin mode. Then the task or
' appointment cube is loaded. Closing the form saves the UI and registry settings again.
Imports System.Data.OleDb
Imports PeldeNor
Imports PeldeNor.TeamTimeSheetCommon
Imports System.Drawing.Printing
Imports System.Threading.Thread
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports System.IO

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "INITIALIZE A FEW SETTINGS"
    ''' <summary>
    ''' Created and filled in frmMain_Load; its dicList supplies the monthly hours and the
    ''' access-control flags.
    ''' </summary>
    Dim objOLAPSettings As cOLAPSettings
    Private Const DB_ACCESS As String = "TeamTimeSheet.mdb"
    ''' <summary>
    ''' If this executable sits in the startup folder, the flag appended to a settings-built
    ''' connection string becomes "1" instead of "0".
    ''' </summary>
    Private Const TEAMPROJECTSADMIN As String = "PeldeNor.TeamTimeSheetManager.exe"
    ''' <summary>
    ''' Holds tpoTotalWorkHoursMonth when present and numeric; otherwise it stays 0.
    ''' </summary>
    Dim intTotalMonthHours As Long

#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses on this form bind to these controls' events.
    ''' </summary>
    Friend WithEvents ilReports As System.Windows.Forms.ImageList
    Friend WithEvents TolapCube1 As RadarSoft.WinForms.Desktop.TOLAPCube
    Friend WithEvents tcOLAP As System.Windows.Forms.TabControl
    Friend WithEvents tabGrid As System.Windows.Forms.TabPage
    Friend WithEvents TolapGrid1 As RadarSoft.WinForms.Grid.TOLAPGrid
    Friend WithEvents tabChart As System.Windows.Forms.TabPage
    Friend WithEvents TolapChart1 As RadarSoft.WinForms.GridChart.TOLAPChart
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveOLAPViewAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseCubeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyChartGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SynchronizeChartGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsOLAP As System.Windows.Forms.ToolStrip
    Friend WithEvents tsOpenSchema As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsOpenView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSaveView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsResetChartGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSyncChartGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GenerateOfflineCubeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadOfflineCubeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LoadReportViewFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveCubeUncompressedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PredefinedViewsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsPredefinedViews As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Strips at most one trailing "/" or "\". For example, "D:\Share\" gives "D:\Share" and
    ''' "D:\Share\\" gives "D:\Share\". An empty string returns empty, because Right("",1) is "".
    ''' </summary>
    Function fncClearEndSlash(ByVal strPath As String) As String
        '------------------------------------------------------------
        'PROCEDURE:      fncClearEndSlash
        'DESCRIPTION:    Removes the slash at the end of the path
        'INPUT:          Directory path
        'RETURN:         String
        '------------------------------------------------------------
10:
        ' Errors are swallowed here, so an odd input returns whatever was assigned so far instead
        ' of raising.
        On Error Resume Next

20:
        If Strings.Right(strPath, 1) = "/" Or Strings.Right(strPath, 1) = "\" Then
30:
            fncClearEndSlash = Strings.Left(strPath, Len(strPath) - 1)
40:
        Else
50:
            fncClearEndSlash = strPath
60:
        End If

70:
        Err.Clear()

    End Function

    ''' <summary>
    ''' Mirrors the loading order, OpenUISettings then ReadSettingsFromRegistry, so settings read at
    ''' load are persisted on close.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
        SaveSettingsToRegistry()
    End Sub

#Region "Load DB"

    ''' <summary>
    ''' Each statement carries a numeric label so Erl can report which step failed when control
    ''' reaches L0.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------------------------------------------------------
        'PROCEDURE:      Form_Load
        'DESCRIPTION:    Loads the statistics of time and projects
        '-------------------------------------------------------------------------------------------
10:
20:
        Dim varStat As Object
30:
        Dim strConnectString As String = ""
40:
        Dim strStatParts As String = ""
50:
        Dim strRegUser As String = ""
60:
        Dim blnDisableAdminPower As Boolean = False

        'READ IN ANY API SETTINGS INTO OUR GLOBALS
70:
        mGlobalVariables.objMySettings = New cMySettings
80:
        mGlobalVariables.objMySettings.ReadSettings(False)

90:
        On Error Resume Next
        ' Resume Next lets a missing registry value fall back to "0". A version below 12 later
        ' selects the Jet provider.
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

100:
        OpenUISettings()
110:
        ReadSettingsFromRegistry()
        'CHECK IF WE ARE IN MASTER REPAIR MODE
120:
        On Error GoTo L0
130:
        ' A non-empty command line bypasses saved settings and the current-user lookup. The user
        ' name must then come from the third "|" field.
        strConnectString = Command()
        'USE DEFAULT SETTINGS, IF SAVED ONES DON'T WORK

140:
        If strConnectString = "" Then
150:
            strConnectString = Trim(mGlobalVariables.objMySettings.DBConnectionString)

            'DECODE THE PARAMETERS
160:
            mGlobalVariables.objMySettings.subGetCurrentUser()
170:
            strRegUser = mGlobalVariables.objMySettings.currentMember.Name

180:
            If strConnectString <> "" Then
190:
                ' Only DBChoice 0 turns a folder path into an Access provider string. Other
                ' choices keep the stored string as is.
                If mGlobalVariables.objMySettings.DBChoice = 0 Then
200:
                    If intOutlookVersion < 12 Then
210:
                        ' Example: folder "D:\Share\" with version 11 gives
                        ' "Provider=Microsoft.Jet.OLEDB.4.0;Data
                        ' Source=D:\Share\TeamTimeSheet.mdb".
                        strConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fncClearEndSlash(strConnectString) & "\TeamTimeSheet.mdb"
220:
                    Else
230:
                        strConnectString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & fncClearEndSlash(strConnectString) & "\TeamTimeSheet.mdb"
240:
                    End If
250:
                End If
260:
            End If

270:
            Dim strTempPath As String = fncClearEndSlash(System.Windows.Forms.Application.StartupPath) & "\" & TEAMPROJECTSADMIN
280:
            If My.Computer.FileSystem.FileExists(strTempPath) Then
290:
                ' Appending "|1|" makes Split yield three fields: connection, "1" and an empty
                ' user field. strRegUser is already set from the current member, so the empty
                ' field is unused.
                strConnectString = strConnectString & "|1|"
300:
            Else
310:
                strConnectString = strConnectString & "|0|"
320:
            End If

330:
        End If

340:
        If strConnectString <> "" Then

350:
            Dim frmChoose As New frmChooseStatistics()
360:
            frmChoose.ShowDialog()
370:
            ' Option 0 loads the task cube and option 1 the appointment cube. Any other result
            ' calls SubEnd.
            If frmChoose.intSelectedOption = 0 Then
380:
                blnRunTask = True
390:
            ElseIf frmChoose.intSelectedOption = 1 Then
400:
                blnRunTask = False
410:
            Else
420:
                SubEnd()
430:
            End If

440:
            ' Every asterisk becomes a space in the whole string, connection part included, before
            ' it is split.
            strConnectString = Replace(strConnectString, "*", " ")
450:
            varStat = Split(strConnectString, "|")

460:
            strStatParts = varStat(0)
470:
            ' The string "1" converts to True and "0" to False. A string with fewer than two
            ' fields raises an error and jumps to L0.
            blnDisableAdminPower = varStat(1)

480:
            If strRegUser = "" Then
490:
                ' Reached only when no current member name was found, for example when the
                ' connection came from the command line.
                strRegUser = DecodeValue(mCommonCodes.fNZ(varStat(2), VariantType.Char, False))
500:
            End If

            'SET THE CUBE CONNECTION
510:
            On Error GoTo L0
520:
            objOLAPSettings = New cOLAPSettings
530:
            objOLAPSettings.ReadDBSettings(strStatParts, strRegUser)

540:
            If objOLAPSettings.dicList.ContainsKey("tpoTotalWorkHoursMonth") Then
550:
                ' A non-numeric setting leaves intTotalMonthHours unchanged, because the
                ' assignment error is cleared.
                On Error Resume Next
560:
                intTotalMonthHours = objOLAPSettings.dicList("tpoTotalWorkHoursMonth")
570:
                Err.Clear()
580:
            End If
            'SET ACCESS RIGHTS
590:
            ' When the flag is True, admin mode is forced on. Otherwise admin mode needs
            ' tpoEnableAccessControl and tpoAllowMemberViewAllOLAP both present and not "0", plus
            ' AdminAccess. If both flags are set but AdminAccess is false,
            ' blnAdminModeForStatistics is left as it was.
            If blnDisableAdminPower = False Then
600:
                If objOLAPSettings.dicList.ContainsKey("tpoEnableAccessControl") Then
610:
                    If objOLAPSettings.dicList("tpoEnableAccessControl") <> "0" Then
620:
                        If objOLAPSettings.dicList.ContainsKey("tpoAllowMemberViewAllOLAP") Then
630:
                            If objOLAPSettings.dicList("tpoAllowMemberViewAllOLAP") <> "0" Then
640:
                                If objOLAPSettings.AdminAccess Then
650:
                                    blnAdminModeForStatistics = True
660:
                                End If
670:
                            End If
680:
                        Else
690:
                            blnAdminModeForStatistics = False
700:
                        End If
710:
                    Else
720:
                        blnAdminModeForStatistics = False
730:
                    End If
740:
                Else
750:
                    blnAdminModeForStatistics = False
760:
                End If
770:
            Else
780:
                blnAdminModeForStatistics = True
790:
            End If

800:
            ' blnRunTask was set from the dialog choice above.
            If blnRunTask Then
810:
                subLoadTaskCube(strStatParts, strRegUser)
820:
            Else
830:
                subLoadAppointmentCube(strStatParts, strRegUser)
840:
            End If

850:
            If blnDisableAdminPower = False Then
860:
                ' The title shows the user when the flag is False, and "Admin Mode" when it is
                ' True.
                Me.Text = Me.Text & " - User : " & strRegUser
870:
            Else
880:
                Me.Text = Me.Text & " : Admin Mode"
890:
            End If

900:
        Else
910:
            ' Reached when neither the command line nor the saved settings produced any connection
            ' text.
            mCommonCodes.subSendMessage("Invalid Database Connection Settings!", False)
920:
        End If
930:
        Exit Sub

L0:
940:
        ' A provider-registration failure for ACE is recognised by its description text and shown
        ' with a help dialog. Every other error goes to the global handler, which gets the Erl
        ' label.
        If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
950:
            mErrorKBDialog.ShowErrorPeldeNorKBSite("https://www.vendor.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/", Err.Description, Err.Number, Erl, "OLAP.fMain.LoadDB")
960:
            Err.Clear()
970:
        Else
980:
            subGlobalErrorHandler(Err, Erl, "OLAP.fMain.LoadDB", "")
990:
        End If

    End Sub

    ''' <summary>
    ''' Turns each space into "*_*", so "My Docs" becomes "My*_*Docs" and the path survives as one
    ''' parameter token.
    ''' </summary>
    Function EncodeParameterFriendly(ByVal strDBPath As String) As String
        EncodeParameterFriendly = Replace(strDBPath, " ", "*_*")
    End Function

    ''' <summary>
    ''' Reverses EncodeParameterFriendly, turning "My*_*Docs" back into "My Docs".
    ''' </summary>
    Function DecodeParameterFriendly(ByVal strRawPath As String) As String
        DecodeParameterFriendly = Replace(strRawPath, "*_*", " ")
    End Function

#End Region

End Class
