Imports System.IO
Imports PeldeNor.TeamTimeSheetStatistics
Imports RadarSoft.WinForms.Grid

''' <summary>
''' The statistics viewer (076) over a team database in an Access folder holding the entries two
''' members reported (through the library's reporting class, as the client process does).
''' </summary>
<Collection("registry")>
Public Class StatisticsJobs

    Private Function TeamDatabaseWithEntries() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "tto-stat-tests-" & Process.GetCurrentProcess().Id, Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strFolder)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strFolder, "MailStore"))
        LocalMailStore.StoreManager.Reset()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTO", False)
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", strFolder)
        mDBFunctions.subCloseConnection()
        IsAdminMode = False
        objMySettings = New cMySettings()
        objMySettings.ReadSettings(False)
        objGlobalSettings = New cDBSettings
        Assert.True(mDBFunctions.fncCopyNewMDBToFile(Path.Combine(strFolder, mDBFunctions.DB_ACCESS)))
        Assert.True(objGlobalSettings.LoadGlobalSettings(False))
        mCommonCodes.SynchNonCustomizableSettingsFromDBToLocal(True, False)
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        For Each strEntry As String In {"Carl Member|Website|60", "Carl Member|Intranet|30", "Dana Member|Website|45"}
            Dim arr() As String = strEntry.Split("|"c)
            Dim objAppt As Object = objSession.GetDefaultFolder(9).Items.Add("IPM.Appointment")
            objAppt.Subject = arr(1) & " work"
            objAppt.Start = Today.AddHours(9)
            objAppt.End = Today.AddHours(9).AddMinutes(CInt(arr(2)))
            objAppt.Save()
            mOutlookCode.subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ProjectValue", arr(1))
            objAppt.Save()
            mOutlookCode.strCurrentUserName = arr(0)
            Dim objData As New cAppointmentData
            Assert.True(objData.ReadDataFromRDOItem(objAppt))
            Assert.True(Val(objData.AddUpdateRecordToTable("0")) > 0)
        Next
        mDBFunctions.subCloseConnection()
        Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Path.Combine(strFolder, mDBFunctions.DB_ACCESS)
    End Function

    Private Function GridText(ByVal f As frmMain) As List(Of String)
        Dim g As TOLAPGrid = CType(f.Controls.Find("TolapGrid1", True)(0), TOLAPGrid)
        Return g.DataGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)))).ToList()
    End Function

    <Fact>
    Public Sub MemberSeesOnlyOwnEntriesPerProject()
        Dim strConn As String = TeamDatabaseWithEntries()
        Using f As New frmMain
            f.subLoadAppointmentCube(strConn, "Carl Member")
            f.ShowReportGrid2Dimensions1Measure("", "Project", "Items")
            Dim rows As List(Of String) = GridText(f)
            Assert.Contains("Intranet|1", rows)
            Assert.Contains("Website|1", rows)
            Assert.Contains("Grand Total|2", rows)
        End Using
    End Sub

    <Fact>
    Public Sub MemberOpensAPredefinedView()
        Dim strConn As String = TeamDatabaseWithEntries()
        Using f As New frmMain
            f.subLoadAppointmentCube(strConn, "Carl Member")
            ' the person picks "Items Count by Member" in the list of predefined views and clicks Load
            Dim tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     For Each v As frmPredefinedViews In Application.OpenForms.OfType(Of frmPredefinedViews)().ToList()
                                         If Not v.Visible Then Continue For
                                         tmr.Stop()
                                         Dim lv As ListView = CType(v.Controls.Find("lstViews", True)(0), ListView)
                                         lv.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Items Count by Member").Selected = True
                                         CType(v.Controls.Find("cmdLoad", True)(0), Button).PerformClick()
                                     Next
                                 End Sub
            tmr.Start()
            CType(GetType(frmMain).GetField("_tsPredefinedViews", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripItem).PerformClick()
            tmr.Dispose()
            Assert.EndsWith(" - Items Count by Member", f.Text)
            Assert.Contains("Carl Member|2", GridText(f))
        End Using
    End Sub

    ''' <summary>Mono's save dialog: the name typed and Save clicked.</summary>
    Private Function AnswerSaveDialog(ByVal strFile As String) As Timer
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     Dim fld As Reflection.FieldInfo = d.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                     If d.Visible AndAlso fld IsNot Nothing AndAlso TypeOf fld.GetValue(d) Is FileDialog Then
                                         Dim owner As Object = fld.GetValue(d)
                                         CType(GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner), ComboBox).Text = strFile
                                         GetType(FileDialog).GetMethod("OnClickOpenSaveButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    <Fact>
    Public Sub MemberSavesAViewAndOpensItFromTheViewsList()
        Dim strConn As String = TeamDatabaseWithEntries()
        ' the views folder the list shows: My Documents\Team TimeSheet Statistics\Views
        Dim strViews As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Team TimeSheet Statistics", "Views")
        Directory.CreateDirectory(strViews)
        ' Mono's file dialog starts on the desktop and stops on a message when that folder is missing
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Dim strFile As String = Path.Combine(strViews, "Per project " & Guid.NewGuid().ToString("N").Substring(0, 6) & ".olapreport")
        Try
            Using f As New frmMain
                f.subLoadAppointmentCube(strConn, "Carl Member")
                f.ShowReportGrid2Dimensions1Measure("", "Project", "Items")
                Dim tmrSave As Timer = AnswerSaveDialog(strFile)
                CType(GetType(frmMain).GetField("_tsSaveView", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripItem).PerformClick()
                tmrSave.Dispose()
                Assert.True(File.Exists(strFile), "the view was not saved")

                ' another layout, then the saved view picked in the list and loaded
                f.ShowReportGrid2Dimensions1Measure("", "Reported By", "Items")
                Assert.DoesNotContain("Website|1", GridText(f))
                Dim tmr As New Timer With {.Interval = 200}
                AddHandler tmr.Tick, Sub()
                                         For Each v As frmViews In Application.OpenForms.OfType(Of frmViews)().ToList()
                                             If Not v.Visible Then Continue For
                                             tmr.Stop()
                                             Dim lv As ListView = CType(v.Controls.Find("lv", True)(0), ListView)
                                             lv.Items.Cast(Of ListViewItem)().First(Function(i) Path.GetFileName(CStr(i.Tag)) = Path.GetFileName(strFile)).Selected = True
                                             CType(v.Controls.Find("cmdLoad", True)(0), Button).PerformClick()
                                         Next
                                     End Sub
                tmr.Start()
                CType(GetType(frmMain).GetField("_tsOpenView", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripItem).PerformClick()
                tmr.Dispose()
                Dim rows As List(Of String) = GridText(f)
                Assert.Contains("Intranet|1", rows)
                Assert.Contains("Website|1", rows)
            End Using
        Finally
            File.Delete(strFile)
        End Try
    End Sub
End Class
