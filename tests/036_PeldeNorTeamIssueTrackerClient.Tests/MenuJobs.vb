Imports System.Reflection

''' <summary>
''' The search window's ticket menu (right click on a found ticket) and toolbar as a person uses
''' them: the selected ticket exported, printed, resolved, reopened, deleted, forwarded, replied
''' to and opened for editing; and the report's own export menu. Dialogs are answered as a person
''' does (the resolve confirmation, the question, Mono's save dialog).
''' </summary>
Public Class MenuJobs

    Private Shared Function Ctl(Of T)(obj As Object, strName As String) As T
        Dim p = obj.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(obj), T)
        Return DirectCast(obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obj), T)
    End Function

    Private Shared Sub Pump(ByVal fnDone As Func(Of Boolean), ByVal intSeconds As Integer)
        Dim dtEnd As Date = Now.AddSeconds(intSeconds)
        While Not fnDone() And Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Answers Mono's save dialog with strFile, a question with Yes, frmMarkResolve with its OK.</summary>
    Private Shared Function AnswerDialogs(ByVal strFile As String, ByVal lstSeen As List(Of String)) As Timer
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not f.Visible OrElse "answered".Equals(f.Tag) Then Continue For
                                     Dim fld = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                                     Dim owner = If(fld Is Nothing, Nothing, fld.GetValue(f))
                                     If TypeOf owner Is FileDialog Then
                                         f.Tag = "answered"
                                         CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = strFile
                                         f.BeginInvoke(New Action(Sub() GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})))
                                     ElseIf TypeOf owner Is FolderBrowserDialog Then
                                         ' the folder chosen (strFile), then the dialog's OK
                                         f.Tag = "answered"
                                         lstSeen.Add("folder dialog")
                                         CType(owner, FolderBrowserDialog).SelectedPath = strFile
                                         f.BeginInvoke(New Action(Sub() CType(GetType(FolderBrowserDialog).GetField("okButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), Button).PerformClick()))
                                     ElseIf TypeOf owner Is PrintDialog Then
                                         ' the default printer kept, then the dialog's Print
                                         f.Tag = "answered"
                                         lstSeen.Add("print dialog")
                                         f.DialogResult = DialogResult.OK
                                     ElseIf f.GetType().Name = "frmMarkResolve" Then
                                         f.Tag = "answered"
                                         lstSeen.Add(f.GetType().Name)
                                         Ctl(Of Button)(f, "cmdOK").PerformClick()
                                     ElseIf f.Modal Then
                                         f.Tag = "answered"
                                         Dim fldText = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                         lstSeen.Add(f.GetType().Name & If(fldText Is Nothing, "", ": " & CStr(fldText.GetValue(f))))
                                         f.DialogResult = DialogResult.Yes
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>The search window in mode enMode, the list searched, the ticket strSubject selected.</summary>
    Private Shared Function SearchAndSelect(ByVal enMode As enSearchMode, ByVal strSubject As String, Optional ByVal subPrepare As Action = Nothing) As frmSearch
        objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromLocalCache()
        If subPrepare IsNot Nothing Then subPrepare()
        Dim frm As New frmSearch With {.SearchMode = enMode}
        frm.Show()
        Ctl(Of CheckComboBoxTest.CheckedComboBox)(frm, "cmbSharePointLists").SetItemChecked(0, True)
        Ctl(Of Button)(frm, "cmdSearch").PerformClick()
        Dim lv As ListView = Ctl(Of ListView)(frm, "lvResult")
        Pump(Function() Not Ctl(Of Timer)(frm, "TimerSearch").Enabled And lv.Items.Count > 0, 30)
        If strSubject <> "" Then lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text = strSubject).Selected = True
        Return frm
    End Function

    Private Shared Sub Click(ByVal frm As frmSearch, ByVal strItem As String)
        Dim objItem As Object = Ctl(Of Object)(frm, strItem)
        Assert.True(CBool(objItem.Enabled), strItem & " is not enabled")
        objItem.PerformClick()
    End Sub

    ''' <summary>Clicks strItem with the save dialog answered by strFile; waits for the file.</summary>
    Private Shared Sub ExportTo(ByVal frm As frmSearch, ByVal strItem As String, ByVal strFile As String, ByVal lstSeen As List(Of String))
        Using tmr As Timer = AnswerDialogs(strFile, lstSeen)
            Click(frm, strItem)
            Pump(Function() IO.File.Exists(strFile), 60)
        End Using
    End Sub

    <Fact>
    Public Sub ListMenuExportsTheSelectedTicketAsAWebPage()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "Printer jams on floor 2")
            Dim strFile As String = IO.Path.Combine(site.StoreRoot, "ticket.htm")
            ExportTo(frm, "AsWebpagehtmToolStripMenuItem", strFile, lstSeen)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Dim strHTML As String = IO.File.ReadAllText(strFile)
            Assert.Contains("Printer jams on floor 2 Ticket #HD-" & site.TicketIDs(0), strHTML)
            Assert.DoesNotContain("New laptop", strHTML)
        End Using
    End Sub

    ''' <summary>Word formats (here DOCX from the toolbar's Export menu) go through Word's conversion of the ticket page.</summary>
    <Fact>
    Public Sub ToolbarExportsTheSelectedTicketAsAWordDocument()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "New laptop for Ann")
            Dim strFile As String = IO.Path.Combine(site.StoreRoot, "ticket.docx")
            ExportTo(frm, "ExportAsWordDocument20072010DOCXToolStripMenuItem", strFile, lstSeen)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Using zip = IO.Compression.ZipFile.OpenRead(strFile)
                Using sr As New IO.StreamReader(zip.GetEntry("word/document.xml").Open())
                    Assert.Contains("New laptop for Ann", sr.ReadToEnd())
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>Sheet formats (here XLSX from the list menu) write the ticket's fields from the grid.</summary>
    <Fact>
    Public Sub ListMenuExportsTheSelectedTicketAsAWorkbook()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "Printer jams on floor 2")
            Dim strFile As String = IO.Path.Combine(site.StoreRoot, "ticket.xlsx")
            ExportTo(frm, "AsExcel20072016DocumentToolStripMenuItem", strFile, lstSeen)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Using fs As New IO.FileStream(strFile, IO.FileMode.Open, IO.FileAccess.Read)
                Dim wb As New NPOI.XSSF.UserModel.XSSFWorkbook(fs)
                Dim lstCells As New List(Of String)
                For r As Integer = 0 To wb.GetSheetAt(0).LastRowNum
                    Dim row = wb.GetSheetAt(0).GetRow(r)
                    If row IsNot Nothing Then lstCells.AddRange(row.Cells.Select(Function(c) c.ToString))
                Next
                Assert.Contains("Printer jams on floor 2", lstCells)
            End Using
        End Using
    End Sub

    ''' <summary>Several tickets selected: the export goes to a folder picked in Mono's folder dialog, one file a ticket named prefix-ID.</summary>
    <Fact>
    Public Sub ListMenuExportsSeveralTicketsToAChosenFolder()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
            Dim strFolder As String = IO.Directory.CreateDirectory(IO.Path.Combine(site.StoreRoot, "export")).FullName
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "Printer jams on floor 2")
            Ctl(Of ListView)(frm, "lvResult").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "New laptop for Ann").Selected = True
            Dim strFile1 As String = IO.Path.Combine(strFolder, "HD-" & site.TicketIDs(0) & ".htm")
            Dim strFile2 As String = IO.Path.Combine(strFolder, "HD-" & site.TicketIDs(1) & ".htm")
            Using tmr As Timer = AnswerDialogs(strFolder, lstSeen)
                Click(frm, "AsWebpagehtmToolStripMenuItem")
                Pump(Function() IO.File.Exists(strFile1) And IO.File.Exists(strFile2), 60)
            End Using
            frm.Close()
            Assert.True(IO.File.Exists(strFile1) And IO.File.Exists(strFile2), String.Join(vbLf, lstSeen) & vbLf & String.Join(vbLf, IO.Directory.GetFiles(strFolder)))
            Assert.Contains("Printer jams on floor 2 Ticket #HD-" & site.TicketIDs(0), IO.File.ReadAllText(strFile1))
            Assert.Contains("New laptop for Ann Ticket #HD-" & site.TicketIDs(1), IO.File.ReadAllText(strFile2))
        End Using
    End Sub

    <Fact>
    Public Sub ListMenuResolvesTheSelectedTicketInTheList()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "Printer jams on floor 2")
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdResolvedM")
                Pump(Function() CBool(If(site.GetField(site.TicketIDs(0), "TITResolved"), False)), 30)
            End Using
            frm.Close()
            Assert.Contains("frmMarkResolve", lstSeen)
            Assert.True(CBool(site.GetField(site.TicketIDs(0), "TITResolved")), String.Join(vbLf, lstSeen))
            Assert.False(CBool(If(site.GetField(site.TicketIDs(1), "TITResolved"), False)))
        End Using
    End Sub

    <Fact>
    Public Sub ListMenuReopensAResolvedTicket()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(site.ListKey)
            Dim ctx As New Microsoft.SharePoint.Client.ClientContext(site.SiteUrl)
            Dim objItem As Microsoft.SharePoint.Client.ListItem = ctx.Web.Lists.GetByTitle("Tickets").GetItemById(site.TicketIDs(1))
            objItem("TITResolved") = True
            objItem.Update()
            ctx.ExecuteQuery()
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "New laptop for Ann")
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdReopenM")
                Pump(Function() Not CBool(site.GetField(site.TicketIDs(1), "TITResolved")), 30)
            End Using
            frm.Close()
            Assert.False(CBool(site.GetField(site.TicketIDs(1), "TITResolved")), String.Join(vbLf, lstSeen))
        End Using
    End Sub

    ''' <summary>Delete asks first; on Yes the ticket leaves the list and the results.</summary>
    <Fact>
    Public Sub ListMenuDeletesTheSelectedTicketFromTheList()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "New laptop for Ann")
            Dim lv As ListView = Ctl(Of ListView)(frm, "lvResult")
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdDeleteM")
                Pump(Function() lv.Items.Count = 1, 30)
            End Using
            frm.Close()
            Assert.Equal(1, lstSeen.Count)
            Dim ctx As New Microsoft.SharePoint.Client.ClientContext(site.SiteUrl)
            Dim colItems = ctx.Web.Lists.GetByTitle("Tickets").GetItems(Microsoft.SharePoint.Client.CamlQuery.CreateAllItemsQuery())
            ctx.Load(colItems)
            ctx.ExecuteQuery()
            Assert.Equal({site.TicketIDs(0)}, colItems.Cast(Of Microsoft.SharePoint.Client.ListItem).Select(Function(i) i.Id).ToArray())
        End Using
    End Sub

    ''' <summary>Forward opens a new mail in Outlook, its subject the ticket's with its code, its body the ticket.</summary>
    <Fact>
    Public Sub ListMenuForwardsTheSelectedTicketInANewMail()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", IO.Path.Combine(site.StoreRoot, "mail"))
            mOutlookCode.oua = New Microsoft.Office.Interop.Outlook.Application()
            mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
            Dim intBefore As Integer = mOutlookCode.oua.Inspectors.Count
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "Printer jams on floor 2")
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdForwardM")
            End Using
            frm.Close()
            Assert.Equal(intBefore + 1, mOutlookCode.oua.Inspectors.Count)
            Dim objMail As Object = mOutlookCode.oua.Inspectors(mOutlookCode.oua.Inspectors.Count).CurrentItem
            Assert.Equal("Printer jams on floor 2 [HD-" & site.TicketIDs(0) & "]", CStr(objMail.Subject))
            Assert.Contains("Printer jams on floor 2", CStr(objMail.HTMLBody))
        End Using
    End Sub

    ''' <summary>In edit mode the list menu's Edit opens the ticket as a post in Outlook.</summary>
    <Fact>
    Public Sub ListMenuEditOpensTheTicketInOutlook()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", IO.Path.Combine(site.StoreRoot, "mail"))
            mOutlookCode.oua = New Microsoft.Office.Interop.Outlook.Application()
            mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
            Dim intBefore As Integer = mOutlookCode.oua.Inspectors.Count
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Edit, "New laptop for Ann")
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdEditM")
            End Using
            frm.Close()
            Assert.Equal(intBefore + 1, mOutlookCode.oua.Inspectors.Count)
            Dim objPost As Object = mOutlookCode.oua.Inspectors(mOutlookCode.oua.Inspectors.Count).CurrentItem
            Assert.Equal("New laptop for Ann", CStr(objPost.Subject))
        End Using
    End Sub

    ''' <summary>A field added to the ticket list, its value set on a ticket and mapped to strOutlookField in the team settings.</summary>
    Private Shared Sub AddMappedField(ByVal site As TestSite, ByVal strOutlookField As String, ByVal strField As String, ByVal enType As Microsoft.SharePoint.Client.FieldType, ByVal intID As Integer, ByVal objValue As Object)
        Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = "Tickets"}
        Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, strField, enType)}))
        Dim ctx As New Microsoft.SharePoint.Client.ClientContext(site.SiteUrl)
        Dim objItem As Microsoft.SharePoint.Client.ListItem = ctx.Web.Lists.GetByTitle("Tickets").GetItemById(intID)
        objItem(strField) = objValue
        objItem.Update()
        ctx.ExecuteQuery()
        objTeamSettings.objConfiguredListsMail.DicList(site.ListKey).Mappings.dicList.Add(strOutlookField, New cMapping With {.OutlookField = strOutlookField, .SharePointField = strField})
        objTeamSettings.SaveTeamSettingsToRegistry()
    End Sub

    ''' <summary>With the reject workflow on, the list menu's Reject (confirmed) flags the ticket rejected in the list.</summary>
    <Fact>
    Public Sub ListMenuRejectsTheSelectedTicketInTheList()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            AddMappedField(site, "Rejected", "TITRejected", Microsoft.SharePoint.Client.FieldType.Boolean, site.TicketIDs(0), False)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "Printer jams on floor 2", Sub() objTeamSettings.intAllowRejectWorkflow = 1)
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdRejectM")
                Pump(Function() CBool(If(site.GetField(site.TicketIDs(0), "TITRejected"), False)), 30)
            End Using
            frm.Close()
            Assert.Contains("frmMarkResolve", lstSeen)
            Assert.True(CBool(site.GetField(site.TicketIDs(0), "TITRejected")), String.Join(vbLf, lstSeen))
        End Using
    End Sub

    ''' <summary>Reply opens a mail to the ticket's caller, its subject the ticket's with its code.</summary>
    <Fact>
    Public Sub ListMenuReplyOpensAMailToTheCaller()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", IO.Path.Combine(site.StoreRoot, "mail"))
            AddMappedField(site, "SenderEmailAddress", "TITCallerEmail", Microsoft.SharePoint.Client.FieldType.Text, site.TicketIDs(1), "ann@example.com")
            mOutlookCode.oua = New Microsoft.Office.Interop.Outlook.Application()
            mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
            Dim intBefore As Integer = mOutlookCode.oua.Inspectors.Count
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "New laptop for Ann")
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdReplyM")
            End Using
            frm.Close()
            Assert.Equal(intBefore + 1, mOutlookCode.oua.Inspectors.Count)
            Dim objMail As Object = mOutlookCode.oua.Inspectors(mOutlookCode.oua.Inspectors.Count).CurrentItem
            Assert.Equal("ann@example.com", CStr(objMail.To))
            Assert.Equal("New laptop for Ann [HD-" & site.TicketIDs(1) & "]", CStr(objMail.Subject))
        End Using
    End Sub

    ''' <summary>Reply with a KB asks for the article first (frmSelectKB); left without a choice, no mail is made.</summary>
    <Fact>
    Public Sub ListMenuReplyWithAKBAsksForTheArticle()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", IO.Path.Combine(site.StoreRoot, "mail"))
            AddMappedField(site, "SenderEmailAddress", "TITCallerEmail", Microsoft.SharePoint.Client.FieldType.Text, site.TicketIDs(1), "ann@example.com")
            mOutlookCode.oua = New Microsoft.Office.Interop.Outlook.Application()
            mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
            Dim intBefore As Integer = mOutlookCode.oua.Inspectors.Count
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "New laptop for Ann")
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdReplyWithAKBM")
            End Using
            frm.Close()
            Assert.Contains("frmSelectKB", lstSeen)
            Assert.Equal(intBefore, mOutlookCode.oua.Inspectors.Count)
        End Using
    End Sub

    ''' <summary>Print in the list menu puts the selected ticket's page in the editor and prints it on the default printer.</summary>
    <Fact>
    Public Sub ListMenuPrintPrintsTheSelectedTicket()
        Dim strSubject As String = "Scanner down " & Guid.NewGuid.ToString("N").Substring(0, 6).ToUpperInvariant()
        Using site As New TestSite(strSubject)
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, strSubject)
            Dim dtStart As Date = Now
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdPrintM")
            End Using
            Dim strHTML As String = Ctl(Of AMTWebEditNET.HTMLEditor)(frm, "wwwReportEditor").HTML
            frm.Close()
            Assert.Contains(strSubject & " Ticket #HD-" & site.TicketIDs(2), strHTML)
            Dim strPrinted As String = PrintedPages.TextPrintedSince(dtStart, 60)
            Assert.Contains(strSubject, strPrinted)
            Assert.Contains("HD-" & site.TicketIDs(2), strPrinted)
            Assert.DoesNotContain("New laptop for Ann", strPrinted)
        End Using
    End Sub

    ''' <summary>The report's Print on the report tab (tab 1) prints the editor's report of the found tickets.</summary>
    <Fact>
    Public Sub ReportTabPrintsTheFoundTickets()
        Dim strSubject As String = "Monitor goes dark " & Guid.NewGuid.ToString("N").Substring(0, 6).ToUpperInvariant()
        Using site As New TestSite(strSubject)
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.SearchSummaryReports, "")
            Ctl(Of TabControl)(frm, "tabMain").SelectedIndex = 1
            Dim dtStart As Date = Now
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdPrintReport")
            End Using
            frm.Close()
            Assert.Empty(lstSeen)
            Assert.Contains(strSubject, PrintedPages.TextPrintedSince(dtStart, 60))
        End Using
    End Sub

    ''' <summary>The report's Print on the sheet tab (tab 3) asks for the printer, then prints the sheet's rows.</summary>
    <Fact>
    Public Sub ReportSheetPrintsAfterThePrintDialog()
        Dim strSubject As String = "Docking station dead " & Guid.NewGuid.ToString("N").Substring(0, 6).ToUpperInvariant()
        Using site As New TestSite(strSubject)
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.SearchSummaryReports, "")
            Ctl(Of TabControl)(frm, "tabMain").SelectedIndex = 3
            Dim dtStart As Date = Now
            Using tmr As Timer = AnswerDialogs("", lstSeen)
                Click(frm, "cmdPrintReport")
            End Using
            frm.Close()
            Assert.Equal({"print dialog"}, lstSeen.ToArray())
            Assert.Contains(strSubject, PrintedPages.TextPrintedSince(dtStart, 60))
        End Using
    End Sub

    ''' <summary>The report's sheet export (Excel 2007+) writes the found tickets to a workbook.</summary>
    <Fact>
    Public Sub ReportIsExportedToAWorkbook()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.SearchSummaryReports, "")
            Dim strFile As String = IO.Path.Combine(site.StoreRoot, "report.xlsx")
            ExportTo(frm, "ExportToExcel20072013xlsxToolStripMenuItem", strFile, lstSeen)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Using fs As New IO.FileStream(strFile, IO.FileMode.Open, IO.FileAccess.Read)
                Dim sh = New NPOI.XSSF.UserModel.XSSFWorkbook(fs).GetSheetAt(0)
                Dim lstCells As New List(Of String)
                For r As Integer = 0 To sh.LastRowNum
                    If sh.GetRow(r) IsNot Nothing Then lstCells.AddRange(sh.GetRow(r).Cells.Select(Function(c) c.ToString))
                Next
                Assert.Contains("Printer jams on floor 2", lstCells)
                Assert.Contains("New laptop for Ann", lstCells)
            End Using
        End Using
    End Sub

    ''' <summary>The report's Word export from the report tab converts the report (the editor's copy where the browser keeps none, as Mono's) through Word.</summary>
    <Fact>
    Public Sub ReportTabIsExportedToAWordDocument()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.SearchSummaryReports, "")
            Ctl(Of TabControl)(frm, "tabMain").SelectedIndex = 1
            Dim strFile As String = IO.Path.Combine(site.StoreRoot, "report.docx")
            ExportTo(frm, "Word20072013docxToolStripMenuItem", strFile, lstSeen)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Using zip = IO.Compression.ZipFile.OpenRead(strFile)
                Using sr As New IO.StreamReader(zip.GetEntry("word/document.xml").Open())
                    Dim strXml As String = sr.ReadToEnd()
                    Assert.Contains("Printer jams on floor 2", strXml)
                    Assert.Contains("New laptop for Ann", strXml)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>Choosing "date range" or "on" as the period shows its date pickers.</summary>
    <Fact>
    Public Sub TimePeriodShowsItsDatePickers()
        Using site As New TestSite
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "")
            Dim cbo As ComboBox = Ctl(Of ComboBox)(frm, "cboTimePeriod")
            cbo.SelectedIndex = cbo.Items.IndexOf(mLanguages.LANG_DATE_RANGE)
            Dim blnRange As Boolean = Ctl(Of Panel)(frm, "panelFilterDateBetween").Visible
            cbo.SelectedIndex = cbo.Items.IndexOf(mLanguages.LANG_ON)
            Dim blnOn As Boolean = Ctl(Of Panel)(frm, "panelFilterDateOn").Visible And Not Ctl(Of Panel)(frm, "panelFilterDateBetween").Visible
            frm.Close()
            Assert.True(blnRange)
            Assert.True(blnOn)
        End Using
    End Sub

    ''' <summary>The report of the sheet tab printed to PDF (the export menu's Adobe PDF item): the file holds the found tickets.</summary>
    <Fact>
    Public Sub ReportSheetIsExportedToPdf()
        Using site As New TestSite
            Dim lstSeen As New List(Of String)
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.SearchSummaryReports, "")
            Ctl(Of TabControl)(frm, "tabMain").SelectedIndex = 3
            Dim strFile As String = IO.Path.Combine(site.StoreRoot, "report.pdf")
            ExportTo(frm, "AdobePDFpdfToolStripMenuItem", strFile, lstSeen)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(strFile), 0, 4))
            Using p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & strFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim strText As String = p.StandardOutput.ReadToEnd()
                Assert.Contains("Printer jams on floor 2", strText)
                Assert.Contains("New laptop for Ann", strText)
            End Using
        End Using
    End Sub

    ''' <summary>Columns: a field ticked in the chooser becomes a column of the results.</summary>
    <Fact>
    Public Sub ColumnsChooserAddsTheTickedFieldAsAColumn()
        Using site As New TestSite
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.Search, "")
            Dim tmr As New Timer With {.Interval = 150}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If f.GetType.Name = "frmColumns" AndAlso f.Visible Then
                                             tmr.Stop()
                                             Ctl(Of ListView)(f, "lvColumns").Items("ProblemStatus").Checked = True
                                             Ctl(Of Button)(f, "cmdConfirm").PerformClick()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            Click(frm, "cmdColumns")
            tmr.Dispose()
            Dim lstColumns As List(Of String) = Ctl(Of ListView)(frm, "lvResult").Columns.Cast(Of ColumnHeader).Select(Function(c) c.Name).ToList()
            frm.Close()
            Assert.Contains("ProblemStatus", lstColumns)
        End Using
    End Sub

    ''' <summary>Reset clears the results and the keyword; the report's Exit closes the window.</summary>
    <Fact>
    Public Sub ResetClearsTheResultsAndExitCloses()
        Using site As New TestSite
            Dim frm As frmSearch = SearchAndSelect(enSearchMode.SearchSummaryReports, "")
            Ctl(Of TextBox)(frm, "txtKeyword").Text = "printer"
            Click(frm, "cmdReset")
            Assert.Empty(Ctl(Of ListView)(frm, "lvResult").Items)
            Assert.Equal("", Ctl(Of TextBox)(frm, "txtKeyword").Text)
            Assert.Equal("", Ctl(Of AMTWebEditNET.HTMLEditor)(frm, "wwwReportEditor").HTML & "")
            Ctl(Of Button)(frm, "cmdExitReport").PerformClick()
            Assert.True(frm.IsDisposed Or Not frm.Visible)
        End Using
    End Sub

End Class
