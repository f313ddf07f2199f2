Imports System.IO
Imports System.Reflection
Imports PeldeNor.PersonalTimeSheetManager

''' <summary>
''' The Search section's jobs on a found time entry: the report tab's exports and print, and the
''' list's export, edit and delete buttons. Save dialogs and questions are answered as a person does.
''' </summary>
<Collection("registry")>
Public Class ReportJobs

    ''' <summary>Answers Mono's save dialog with strFile and a message box with enAnswer.</summary>
    Private Shared Function AnswerDialogs(ByVal strFile As String, Optional ByVal enAnswer As DialogResult = DialogResult.Yes) As Timer
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not f.Visible OrElse f.Tag IsNot Nothing Then Continue For
                                     Dim fld = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                                     Dim owner = If(fld Is Nothing, Nothing, fld.GetValue(f))
                                     If TypeOf owner Is FileDialog Then
                                         f.Tag = "answered"
                                         CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = strFile
                                         f.BeginInvoke(New Action(Sub() GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})))
                                     ElseIf f.GetType().Name = "MessageBoxForm" OrElse f.GetType().Name.Contains("Print") Then
                                         f.Tag = "answered"
                                         Dim fldText = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                         ErrorReports.Add("DIALOG: " & f.GetType().Name & If(fldText Is Nothing, "", " " & CStr(fldText.GetValue(f))))
                                         f.DialogResult = enAnswer
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>One entry saved, the Search section opened on it; report then works on the filled form.</summary>
    Private Function SearchOneEntry(ByVal report As Action(Of frmSearch)) As String
        Dim strFolder As String = OpenTimeSheetDatabase()
        Dim objData As New cAppointmentData
        Assert.True(objData.ReadDataFromRDOItem(NewAppointment("Design review", 90, "Website", "Design")))
        Assert.True(Val(objData.AddUpdateRecordToTable("0")) > 0)
        Dim lstRows = SearchAppointments(mLanguages.LANG_THIS_WEEK,
            Sub(f)
                Dim lv = CType(f.Controls.Find("lvResult", True)(0), ListView)
                lv.Items(0).Selected = True
                report(f)
            End Sub)
        Assert.True(lstRows.Count = 1, String.Join(vbLf, ErrorReports))
        Return strFolder
    End Function

    ''' <summary>The report tab (spread view) refreshed from the list, then the named export menu item.</summary>
    Private Sub ExportReport(ByVal f As frmSearch, ByVal strMenuItem As String, ByVal strFile As String)
        CType(f.Controls.Find("tabMain", True)(0), TabControl).SelectedIndex = 3
        ClickByName(f, "cmdRefreshReport")
        Dim tmr = AnswerDialogs(strFile)
        ClickMenuItem(f, strMenuItem)
        tmr.Dispose()
    End Sub

    Private Shared Sub ClickMenuItem(ByVal f As frmSearch, ByVal strMenuItem As String)
        CType(GetType(frmSearch).GetProperty(strMenuItem, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(f), ToolStripItem).PerformClick()
    End Sub

    Private Shared Sub NoErrors()
        Dim lst = ErrorReports.Where(Function(s) Not s.StartsWith("DIALOG")).ToList()
        Assert.True(lst.Count = 0, String.Join(vbLf, lst))
    End Sub

    <Fact>
    Public Sub ReportExportsToExcelWorkbook()
        Dim strFile As String = Path.Combine(strHome, Guid.NewGuid().ToString("N") & ".xlsx")
        SearchOneEntry(Sub(f) ExportReport(f, "ExportToExcel20072013xlsxToolStripMenuItem", strFile))
        Using fs = File.OpenRead(strFile)
            Dim wb As New NPOI.XSSF.UserModel.XSSFWorkbook(fs)
            Dim sh = wb.GetSheetAt(0)
            Dim lstCells As New List(Of String)
            For r As Integer = sh.FirstRowNum To sh.LastRowNum
                Dim row = sh.GetRow(r)
                If row IsNot Nothing Then lstCells.AddRange(row.Cells.Select(Function(c) c.ToString()))
            Next
            Assert.Contains("Design review", lstCells)
        End Using
        NoErrors()
    End Sub

    <Fact>
    Public Sub ReportExportsToTabSeparatedText()
        Dim strFile As String = Path.Combine(strHome, Guid.NewGuid().ToString("N") & ".txt")
        SearchOneEntry(Sub(f) ExportReport(f, "PlainTexttxtToolStripMenuItem", strFile))
        Dim arrLines = File.ReadAllLines(strFile)
        Assert.Contains(arrLines, Function(l) l.Split(vbTab)(0) = "Design review")
        NoErrors()
    End Sub

    <Fact>
    Public Sub ReportExportsToPdf()
        Dim strFile As String = Path.Combine(strHome, Guid.NewGuid().ToString("N") & ".pdf")
        SearchOneEntry(Sub(f) ExportReport(f, "AdobePDFpdfToolStripMenuItem", strFile))
        Assert.StartsWith("%PDF", File.ReadAllText(strFile).Substring(0, 4))
        NoErrors()
    End Sub

    ''' <summary>The report's Word formats (doc, docx, rtf, xps) hand its HTML to Word.</summary>
    <Fact>
    Public Sub ReportExportsToWordDocument()
        Dim strFile As String = Path.Combine(strHome, Guid.NewGuid().ToString("N") & ".docx")
        SearchOneEntry(Sub(f) ExportReport(f, "Word20072013docxToolStripMenuItem", strFile))
        Using zip = IO.Compression.ZipFile.OpenRead(strFile)
            Using sr As New StreamReader(zip.GetEntry("word/document.xml").Open())
                Assert.Contains("Design review", sr.ReadToEnd())
            End Using
        End Using
        NoErrors()
    End Sub

    ''' <summary>The selected entry as XPS: Word's fixed-format export, as for PDF.</summary>
    <Fact>
    Public Sub SelectedEntryExportsAsXpsDocument()
        Dim strFile As String = Path.Combine(strHome, Guid.NewGuid().ToString("N") & ".xps")
        SearchOneEntry(Sub(f)
                           Dim tmr = AnswerDialogs(strFile)
                           ClickMenuItem(f, "AsXPSDocumentToolStripMenuItem")
                           tmr.Dispose()
                       End Sub)
        NoErrors()
        Using zip = IO.Compression.ZipFile.OpenRead(strFile)
            Assert.NotNull(zip.GetEntry("FixedDocumentSequence.fdseq"))
            Assert.Contains(zip.Entries, Function(e) e.FullName.EndsWith(".fpage") AndAlso e.Length > 0)
        End Using
    End Sub

    <Fact>
    Public Sub ReportPrintsTheHtmlReport()
        Dim strHtml As String = ""
        Dim dtStart As Date = Now
        SearchOneEntry(Sub(f)
                           ClickByName(f, "cmdRefreshReport")
                           CType(f.Controls.Find("tabMain", True)(0), TabControl).SelectedIndex = 0
                           Dim tmr = AnswerDialogs("", DialogResult.Cancel)
                           ClickByName(f, "cmdPrintReport")
                           tmr.Dispose()
                           strHtml = CType(f.Controls.Find("wwwReportEditor", True)(0), Object).HTML
                       End Sub)
        Assert.Contains("Design review", strHtml)
        NoErrors()
        Assert.Contains("Design review", PrintedPages.TextPrintedSince(dtStart, 60))
    End Sub

    ''' <summary>The list's Print button: the print template filled with the selected entry, then printed.</summary>
    <Fact>
    Public Sub SelectedEntryPrintsTheFilledTemplate()
        Dim strHtml As String = ""
        Dim dtStart As Date = Now
        SearchOneEntry(Sub(f)
                           Dim tmr = AnswerDialogs("", DialogResult.Cancel)
                           ClickByName(f, "cmdPrint")
                           tmr.Dispose()
                           strHtml = CType(f.Controls.Find("wwwReportEditor", True)(0), Object).HTML
                       End Sub)
        Assert.Contains("Design review", strHtml)
        NoErrors()
        Assert.Contains("Design review", PrintedPages.TextPrintedSince(dtStart, 60))
    End Sub

    <Fact>
    Public Sub SelectedEntryExportsAsWebPage()
        Dim strFile As String = Path.Combine(strHome, Guid.NewGuid().ToString("N") & ".htm")
        SearchOneEntry(Sub(f)
                           Dim tmr = AnswerDialogs(strFile)
                           ClickMenuItem(f, "ExportAsWebPageHTMLToolStripMenuItem")
                           tmr.Dispose()
                       End Sub)
        NoErrors()
        Assert.Contains("Design review", File.ReadAllText(strFile))
    End Sub

    <Fact>
    Public Sub EditChangesTheStoredEntry()
        Dim strFolder = SearchOneEntry(Sub(f)
                                           Dim tmr = AnswerForm(Of frmEditTimeSheet)(
                                               Sub(e)
                                                   e.Controls.Find("txtHours", True)(0).Text = "2"
                                                   e.Controls.Find("cboMinutes", True)(0).Text = "0"
                                               End Sub, "cmdSave")
                                           ClickByName(f, "cmdEdit")
                                           tmr.Dispose()
                                       End Sub)
        NoErrors()
        Dim dt = ReadTable(Path.Combine(strFolder, mDBFunctions.DB_ACCESS), "SELECT BillableHours FROM tReportedAppointments")
        Assert.Equal(120.0, CDbl(dt.Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheStoredEntry()
        Dim strFolder = SearchOneEntry(Sub(f)
                                           Dim tmr = AnswerDialogs("")
                                           ClickByName(f, "cmdDelete")
                                           tmr.Dispose()
                                       End Sub)
        Assert.Equal(0, ReadTable(Path.Combine(strFolder, mDBFunctions.DB_ACCESS), "SELECT ID FROM tReportedAppointments").Rows.Count)
        Assert.Contains(ErrorReports, Function(s) s.StartsWith("DIALOG: MessageBoxForm Are you sure"))
    End Sub

    <Fact>
    Public Sub ManagerEditsTheNotificationTemplate()
        Dim strFolder As String = OpenTimeSheetDatabase()
        Dim tmr = AnswerForm(Of frmTemplates)(Sub(f) f.Controls.Find("txtSubject", True)(0).Text = "Timesheet of [NAME]", "cmdSave")
        PeldeNor.PersonalTimeSheetManager.mMain.subLoadSection(eAdminSections.Templates)
        tmr.Dispose()
        Dim dt = ReadTable(Path.Combine(strFolder, mDBFunctions.DB_ACCESS), "SELECT * FROM tNotificationTemplates")
        Assert.Contains(dt.Rows.Cast(Of DataRow)(), Function(r) r.ItemArray.Any(Function(v) CStr(If(IsDBNull(v), "", v)).Contains("Timesheet of [NAME]")))
        NoErrors()
    End Sub
End Class
