Imports System.IO
Imports System.Reflection

''' <summary>
''' Runs the Manager's sections as mMain does (admin mode, settings from the registry, the team
''' database in an Access folder), answering its windows as a person would. Each test clears the
''' product's registry key and gets a new database folder. An error report the program shows is
''' closed at once and recorded, so that no run waits on a dialog.
''' </summary>
Public Module TTORun
    Public ReadOnly ErrorReports As New List(Of String)
    Private tmrWatch As Timer

    Private Sub WatchErrorReports()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmErrorReport Then
                ErrorReports.Add(CType(f, frmErrorReport).txtReport.Text)
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>The Manager's own module mMain (a Friend module of the program).</summary>
    Public Function ManagerMain() As Type
        Return GetType(PeldeNor.TeamTimeSheetManager.frmManagerList).Assembly.GetType("PeldeNor.TeamTimeSheetManager.mMain")
    End Function

    ''' <summary>
    ''' Clears HKCU\Software\PeldeNor\TTO, points the Access database at a new folder and loads the
    ''' settings as mMain.Main does before it opens a section (the licence check included).
    ''' </summary>
    Public Function OpenTeamDatabase(Optional ByVal blnAdmin As Boolean = True, Optional ByVal blnWithDatabase As Boolean = True) As String
        ErrorReports.Clear()
        If tmrWatch Is Nothing Then
            tmrWatch = New Timer With {.Interval = 200}
            AddHandler tmrWatch.Tick, Sub() WatchErrorReports()
            tmrWatch.Start()
        End If
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "tto-tests-" & Process.GetCurrentProcess().Id, Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strFolder)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTO", False)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strFolder, "MailStore"))
        LocalMailStore.StoreManager.Reset()
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", strFolder)
        mDBFunctions.subCloseConnection()
        If blnWithDatabase Then Assert.True(mDBFunctions.fncCopyNewMDBToFile(Path.Combine(strFolder, mDBFunctions.DB_ACCESS)))
        mOutlookCode.strCurrentUserName = "Ann Manager"
        mOutlookCode.strCurrentUserEmail = "ann@example.org"
        IsAdminMode = blnAdmin
        objMySettings = New cMySettings()
        objMySettings.ReadSettings(True)
        objGlobalSettings = New cDBSettings
        objUISettings = New cUISettings
        Assert.True(objGlobalSettings.LoadGlobalSettings(False), "the team database did not load")
        Assert.True(mLicense.subGetLicense(), "licence check refused")
        Return strFolder
    End Function

    ''' <summary>
    ''' Opens a section through mMain.subLoadSection; once its form of type T shows, answer runs on
    ''' it (the person's input), then the named button is clicked. A form still open ten seconds
    ''' after the click (the program refused the input) is closed and fails the test.
    ''' </summary>
    Public Sub RunSection(Of T As Form)(ByVal intSection As eAdminSections, ByVal answer As Action(Of T), ByVal strButton As String)
        Dim blnDone As Boolean = False
        Dim intTicksAfter As Integer = 0
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 WatchErrorReports()
                                 For Each f As T In Application.OpenForms.OfType(Of T)().ToList()
                                     If Not f.Visible Then Continue For
                                     If Not blnDone Then
                                         blnDone = True
                                         answer(f)
                                         Dim btn As Control = f.Controls.Find(strButton, True)(0)
                                         f.BeginInvoke(New Action(Sub() btn.GetType().GetMethod("PerformClick").Invoke(btn, Nothing)))
                                     Else
                                         intTicksAfter += 1
                                         If intTicksAfter > 50 Then ErrorReports.Add(f.Text & " stayed open") : f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        ManagerMain().GetMethod("subLoadSection").Invoke(Nothing, New Object() {intSection})
        tmr.Dispose()
        Assert.Empty(ErrorReports)
        Assert.True(blnDone, "the section's form did not show")
    End Sub

    ''' <summary>A fresh read of the central settings from the database.</summary>
    Public Function ReadBack() As cDBSettings
        Dim objRead As New cDBSettings
        Assert.True(objRead.LoadGlobalSettings(False))
        Return objRead
    End Function

    ''' <summary>
    ''' A member's appointment of today (mail store stand-in) reported to the team database through
    ''' the library's reporting class, as the client process does.
    ''' </summary>
    Public Function ReportAppointment(ByVal strSubject As String, ByVal intMinutes As Integer, ByVal strProject As String, ByVal strMember As String) As String
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objAppt As Object = objSession.GetDefaultFolder(9).Items.Add("IPM.Appointment")
        objAppt.Subject = strSubject
        objAppt.Start = Today.AddHours(9)
        objAppt.End = Today.AddHours(9).AddMinutes(intMinutes)
        objAppt.Save()
        mOutlookCode.subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ProjectValue", strProject)
        objAppt.Save()
        Dim strUser As String = mOutlookCode.strCurrentUserName
        mOutlookCode.strCurrentUserName = strMember
        Dim objData As New cAppointmentData
        Assert.True(objData.ReadDataFromRDOItem(objAppt))
        Dim strID As String = CStr(objData.AddUpdateRecordToTable("0"))
        mOutlookCode.strCurrentUserName = strUser
        Assert.True(Val(strID) > 0)
        Return strID
    End Function
End Module
