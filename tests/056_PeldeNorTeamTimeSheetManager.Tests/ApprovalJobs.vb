Imports System.IO
Imports System.Reflection
Imports PeldeNor.TeamTimeSheetManager

''' <summary>
''' The Manager's search window on a member's reported entry: approve it (the member gets the
''' approval mail through Outlook) and export it to a file through the export menu.
''' </summary>
<Collection("registry")>
Public Class ApprovalJobs

    ''' <summary>Opens the Manager's search (or audit), finds this week's appointments, selects the first row and runs act.</summary>
    Friend Shared Sub OnFoundEntry(ByVal intSection As eAdminSections, ByVal act As Action(Of frmSearch))
        RunSection(Of frmSearch)(intSection,
            Sub(f)
                CType(f.Controls.Find("optAppointments", True)(0), RadioButton).Checked = True
                CType(f.Controls.Find("cboTimePeriod", True)(0), ComboBox).Text = mLanguages.LANG_THIS_WEEK
                Dim tmr As New Timer With {.Interval = 200}
                Dim intTicks As Integer = 0
                AddHandler tmr.Tick, Sub()
                                         intTicks += 1
                                         Dim lv As ListView = CType(f.Controls.Find("lvResult", True)(0), ListView)
                                         If lv.Items.Count = 0 AndAlso intTicks < 100 Then Exit Sub
                                         tmr.Stop()
                                         If lv.Items.Count > 0 Then lv.Items(0).Selected = True : act(f)
                                         f.Close()
                                     End Sub
                tmr.Start()
            End Sub, "cmdSearch")
    End Sub

    ''' <summary>A toolbar button or menu item of the window (not a control, so found by its field).</summary>
    Friend Shared Function Item(ByVal f As frmSearch, ByVal strName As String) As ToolStripItem
        Return CType(GetType(frmSearch).GetField("_" & strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolStripItem)
    End Function

    <Fact>
    Public Sub ManagerApprovesAnEntryAndTheMemberGetsTheMail()
        OpenTeamDatabase()
        objGlobalSettings.Members.dicList.Add("Carl Member", New cMember With {.Name = "Carl Member", .Email = "carl@example.org"})
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.Members))
        objGlobalSettings.MessageTemplates.SetNotificaionEnabledValue("tpoNotifyMemberWhenApproved", -1)
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.EmailTemplates))
        Dim strID As String = ReportAppointment("Design review", 90, "Website", "Carl Member")

        OnFoundEntry(eAdminSections.scrAuditManager, Sub(f)
                                                         Item(f, "cmdApprove").PerformClick()
                                                     End Sub)

        Dim dt As DataTable = mDBFunctions.fncReturnDBRecordset("SELECT Approved, ApprovedBy FROM tReportedAppointments WHERE ID = " & strID, Nothing, True, False)
        Assert.Equal(-1, CInt(dt.Rows(0)("Approved")))
        Assert.Equal("Ann Manager", CStr(dt.Rows(0)("ApprovedBy")))
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objSent As Object = objSession.GetDefaultFolder(5).Items
        Assert.Equal(1, CInt(objSent.Count))
        Assert.Contains("carl@example.org", CStr(objSent.Item(1).To))
    End Sub

    ''' <summary>Selects only the row of the entry with this ID.</summary>
    Private Shared Sub SelectEntry(ByVal f As frmSearch, ByVal strID As String)
        For Each i As ListViewItem In CType(f.Controls.Find("lvResult", True)(0), ListView).Items
            i.Selected = (i.Name = strID)
        Next
    End Sub

    <Fact>
    Public Sub ManagerDeclinesAnApprovedEntryAndTheMemberGetsTheDeclineMail()
        OpenTeamDatabase()
        objGlobalSettings.Members.dicList("Carl Member") = New cMember With {.Name = "Carl Member", .Email = "carl@example.org"}
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.Members))
        objGlobalSettings.MessageTemplates.SetNotificaionEnabledValue("tpoNotifyMemberWhenApproved", 0)
        objGlobalSettings.MessageTemplates.SetNotificaionEnabledValue("tpoNotifyMemberWhenDecline", -1)
        objGlobalSettings.MessageTemplates.SetValue("tpoNotifyMemberWhenDeclineSubject", "Time sheet declined")
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.EmailTemplates))
        Dim strID As String = ReportAppointment("Design review", 90, "Website", "Carl Member")
        OnFoundEntry(eAdminSections.scrAuditManager, Sub(f)
                                                         SelectEntry(f, strID)
                                                         Item(f, "cmdApprove").PerformClick()
                                                     End Sub)

        ' the approved row offers Decline; declining writes "not approved, decided by" and mails the member
        Dim blnDeclineOffered As Boolean = False
        OnFoundEntry(eAdminSections.scrAuditManager, Sub(f)
                                                         SelectEntry(f, strID)
                                                         blnDeclineOffered = Item(f, "cmdDecline").Enabled
                                                         Item(f, "cmdDecline").PerformClick()
                                                     End Sub)

        Assert.True(blnDeclineOffered, "Decline not offered on an approved entry")
        Dim dt As DataTable = mDBFunctions.fncReturnDBRecordset("SELECT Approved, ApprovedBy FROM tReportedAppointments WHERE ID = " & strID, Nothing, True, False)
        Assert.Equal(0, CInt(dt.Rows(0)("Approved")))
        Assert.Equal("Ann Manager", CStr(dt.Rows(0)("ApprovedBy")))
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objSent As Object = objSession.GetDefaultFolder(5).Items
        Assert.Equal(1, CInt(objSent.Count))
        Assert.Contains("carl@example.org", CStr(objSent.Item(1).To))
        Assert.Equal("Time sheet declined", CStr(objSent.Item(1).Subject))
    End Sub
End Class

''' <summary>The Manager's search window exports the selected entry through the export menu.</summary>
<Collection("registry")>
Public Class ExportJobs

    ''' <summary>Mono's save dialog answered as a person would: the name typed and Save clicked.</summary>
    Private Shared Function AnswerSaveDialog(ByVal strFile As String) As Timer
        ' Mono's file dialog starts on the desktop and stops on a message when that folder is missing
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Dim tmrSave As New Timer With {.Interval = 300}
        AddHandler tmrSave.Tick, Sub()
                                     For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         Dim fld As FieldInfo = d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                                         If d.Visible AndAlso fld IsNot Nothing AndAlso TypeOf fld.GetValue(d) Is FileDialog Then
                                             Dim owner As Object = fld.GetValue(d)
                                             CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = strFile
                                             GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})
                                         End If
                                     Next
                                 End Sub
        tmrSave.Start()
        Return tmrSave
    End Function

    <Fact>
    Public Sub SearchResultIsExportedAsRichText()
        Dim strFolder As String = OpenTeamDatabase()
        ReportAppointment("Design review", 90, "Website", "Carl Member")
        Dim strFile As String = Path.Combine(strFolder, "entry.rtf")
        Dim tmrSave As Timer = AnswerSaveDialog(strFile)
        ApprovalJobs.OnFoundEntry(eAdminSections.scrSearchTSV1, Sub(f) ApprovalJobs.Item(f, "ExportAsRichTextRTFToolStripMenuItem").PerformClick())
        tmrSave.Dispose()

        Assert.True(File.Exists(strFile), "no file written")
        Assert.StartsWith("{\rtf", File.ReadAllText(strFile))
        Assert.Contains("Design review", File.ReadAllText(strFile))
    End Sub

    <Fact>
    Public Sub SearchResultIsExportedAsPdfFromTheRowMenu()
        ' PDF (and XPS) take Word's fixed-format export, not SaveAs
        Dim strFolder As String = OpenTeamDatabase()
        ReportAppointment("Design review", 90, "Website", "Carl Member")
        Dim strFile As String = Path.Combine(strFolder, "entry.pdf")
        Dim tmrSave As Timer = AnswerSaveDialog(strFile)
        ApprovalJobs.OnFoundEntry(eAdminSections.scrSearchTSV1, Sub(f) ApprovalJobs.Item(f, "AsAdobePDFToolStripMenuItem").PerformClick())
        tmrSave.Dispose()

        Assert.True(File.Exists(strFile), "no file written")
        Assert.StartsWith("%PDF-", File.ReadAllText(strFile))
    End Sub

    <Fact>
    Public Sub SpreadReportIsPrintedToAPdfFile()
        ' the spread tab's PDF export prints the sheet through the spread's own PDF writer
        Dim strFolder As String = OpenTeamDatabase()
        Dim strSubject As String = "Sprint review " & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        ReportAppointment(strSubject, 90, "Website", "Carl Member")
        Dim strFile As String = Path.Combine(strFolder, "sheet.pdf")
        Dim tmrSave As Timer = AnswerSaveDialog(strFile)
        ApprovalJobs.OnFoundEntry(eAdminSections.ManagerReportDefaults, Sub(f)
                                                                            CType(f.Controls.Find("tabMain", True)(0), TabControl).SelectedIndex = 3
                                                                            CType(f.Controls.Find("cmdRefreshReport", True)(0), Button).PerformClick()
                                                                            ApprovalJobs.Item(f, "AdobePDFpdfToolStripMenuItem").PerformClick()
                                                                        End Sub)
        tmrSave.Dispose()

        Assert.True(File.Exists(strFile), "no file written")
        Using p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & strFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Assert.Contains(strSubject, p.StandardOutput.ReadToEnd())
            p.WaitForExit()
        End Using
    End Sub

    <Fact>
    Public Sub SummaryReportIsExportedFromTheReportTab()
        ' the report tab's Export to File menu: the report's HTML (the editor's copy where the browser
        ' keeps none, as Mono's), laid out at the report's width
        Dim strFolder As String = OpenTeamDatabase()
        ReportAppointment("Design review", 90, "Website", "Carl Member")
        Dim strFile As String = Path.Combine(strFolder, "report.rtf")
        Dim tmrSave As Timer = AnswerSaveDialog(strFile)
        ApprovalJobs.OnFoundEntry(eAdminSections.ManagerReportDefaults, Sub(f)
                                                                            CType(f.Controls.Find("tabMain", True)(0), TabControl).SelectedIndex = 1
                                                                            ApprovalJobs.Item(f, "RichTextrtfToolStripMenuItem").PerformClick()
                                                                        End Sub)
        tmrSave.Dispose()

        Assert.True(File.Exists(strFile), "no file written")
        Assert.StartsWith("{\rtf", File.ReadAllText(strFile))
        Assert.Contains("Design review", File.ReadAllText(strFile))
    End Sub
End Class
