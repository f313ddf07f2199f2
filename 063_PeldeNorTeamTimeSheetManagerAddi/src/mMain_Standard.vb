Namespace Global.PeldeNor.TeamTimeSheetCommonSP

    ''' <summary>
    ''' The manager add-in's launcher (named by AddinModule's imports): each backstage button starts
    ''' the manager process (021) with "section||user||email", statistics start the OLAP manager
    ''' (047); help, upgrade check, about, and the end of the add-in. As the client add-in's (064)
    ''' mMain does for the client process.
    ''' </summary>
    Public Module mMain_Standard

        Public objAddinInstance As Object
        Public fSilentForm As New fSilent

        Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
            Dim strCommand As String
10:         On Error GoTo L0
20:         strCommand = CStr(CInt(iLocalAdminSections)) & "||" & EncodeValue(strCurrentUserName) & "||" & EncodeValue(strCurrentUserEmail)
30:         subExecute("PeldeNor.TeamTimeSheetManagerSP", Replace(strCommand, " ", "*"))
            Exit Sub
L0:
40:         subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
        End Sub

        ''' <summary>Statistics of the team's appointments, in admin mode.</summary>
        Public Sub subLoadOLAPStatistics()
            Dim strValue As String
10:         On Error GoTo L0
20:         If Trim(objMySettings.SharePointSettingsSiteURL & "") = "" Then
30:             MsgBox("Please setup the TimeSheet Settings SharePoint list first before running statistical tool!", MsgBoxStyle.Information, "Team TimeSheet Manager SP")
40:             Exit Sub
50:         End If
60:         strValue = CStr(CInt(True)) & "|1|" & EncodeValue(strCurrentUserName) & "|" & EncodeValue(strCurrentUserEmail)
70:         subExecute("PeldeNor.TeamTimeSheetOLAPManager", Replace(strValue, " ", "*"))
            Exit Sub
L0:
80:         subGlobalErrorHandler(Err, Erl, "Main.subLoadOLAPStatistics", "")
        End Sub

        ''' <summary>Starts a program that sits beside the add-in (under Mono through mono).</summary>
        Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String)
            Dim strExe As String
10:         On Error GoTo L0
20:         strExe = IO.Path.Combine(GetAppFolderPath(), strApp & ".exe")
30:         If Not IO.File.Exists(strExe) Then Exit Sub
40:         If Type.GetType("Mono.Runtime") IsNot Nothing Then
50:             Process.Start("mono", """" & strExe & """ """ & strCommand & """")
60:         Else
70:             Process.Start(strExe, strCommand)
80:         End If
            Exit Sub
L0:
90:         subGlobalErrorHandler(Err, Erl, "Main.subExecute", strApp)
        End Sub

        Public Function GetAppFolderPath() As String
            Return IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        End Function

        Public Sub OpenHelpFile()
            Dim strFilePath As String
10:         On Error GoTo L0
20:         strFilePath = IO.Path.Combine(GetAppFolderPath(), "TeamTimeSheetManagerSP.pdf")
30:         If IO.File.Exists(strFilePath) Then mFileHandling.ExecuteShell(strFilePath)
            Exit Sub
L0:
40:         subGlobalErrorHandler(Err, Erl, "Main.OpenHelpFile", "")
        End Sub

        ''' <summary>The upgrade check, with its answer shown.</summary>
        Public Sub subCheckUpgradeManager()
            subCheckUpgrade(False)
        End Sub

        ''' <summary>Ends the helper programs when Outlook quits.</summary>
        Public Sub subKillAllTITProcesses()
10:         On Error GoTo L0
20:         Call KillAllProcesses("PeldeNor.TeamTimeSheetManagerSP")
30:         Call KillAllProcesses("PeldeNor.TeamTimeSheetOLAPManager")
40:         Call KillAllProcesses("PeldeNor.TeamTimeSheetStatisticsSP")
            Exit Sub
L0:
50:         subGlobalErrorHandler(Err, Erl, "Main.subKillAllTITProcesses", "")
        End Sub

        Public Sub subEndMainAddin()
            On Error Resume Next
            fSilentForm.timerStartup.Enabled = False
            fSilentForm.Close()
            objAddinInstance = Nothing
            oua = Nothing
        End Sub

    End Module

    ''' <summary>
    ''' The add-in's hidden form: its start-up timer, started when Outlook has loaded the add-in,
    ''' reads the signed-in user from Outlook once.
    ''' </summary>
    Public Class fSilent
        Inherits System.Windows.Forms.Form
        Public WithEvents timerStartup As New System.Windows.Forms.Timer With {.Interval = 500}

        Public Sub New()
            ShowInTaskbar = False
            FormBorderStyle = FormBorderStyle.None
            Size = New Size(1, 1)
            Opacity = 0
        End Sub

        Private Sub timerStartup_Tick(sender As Object, e As EventArgs) Handles timerStartup.Tick
            On Error Resume Next
            timerStartup.Enabled = False
            strCurrentUserName = ounCurrNameSpace.CurrentUser.Name
            strCurrentUserEmail = ounCurrNameSpace.CurrentUser.Address
            Err.Clear()
        End Sub
    End Class

    ''' <summary>The manager add-in's About box: product name and version.</summary>
    Public Class frmAbout
        Inherits System.Windows.Forms.Form

        Public Sub New()
            Dim lbl As New Label With {.AutoSize = False, .Location = New Point(12, 12), .Size = New Size(300, 60),
                .Text = "Team TimeSheet Manager for Outlook & SharePoint" & vbNewLine & "Version " & GetType(frmAbout).Assembly.GetName.Version.ToString}
            Dim cmdOK As New Button With {.Text = "OK", .Location = New Point(237, 80), .DialogResult = DialogResult.OK}
            Text = "About"
            ClientSize = New Size(324, 115)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            Controls.AddRange(New Control() {lbl, cmdOK})
            AcceptButton = cmdOK
        End Sub
    End Class

End Namespace
