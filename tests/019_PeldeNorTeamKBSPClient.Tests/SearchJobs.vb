Imports System.IO
Imports System.Reflection
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>The team's site with its KB list, made once for the search window's jobs.</summary>
Public Class TeamKBSite
    Implements IDisposable
    Public ReadOnly Modes As New ClientModes

    Sub New()
        Modes.NewTeamKBSite()
        ' the client's Outlook and Redemption sessions are made anew on this site's mail store
        TIT.mOutlookCode.ounCurrNameSpace = Nothing
        TIT.mRedemption.objRdoSession = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Modes.CleanUp()
    End Sub
End Class

''' <summary>
''' The search window (mode 4) as a person uses it: the team's KB list ticked, a search run, a KB
''' selected and a toolbar button clicked; its questions answered Yes, the save dialog with a file.
''' The KBs are in the SharePoint stand-in, the mails the client drafts in the mail store.
''' </summary>
Public Class SearchJobs
    Implements IClassFixture(Of TeamKBSite)

    Private ReadOnly strMark As String = Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper()

    Sub New(objSite As TeamKBSite)
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    Friend Shared Function Ctl(Of T)(obj As Object, strName As String) As T
        Dim p = obj.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(obj), T)
        Return DirectCast(obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obj), T)
    End Function

    Private Function AddKB(strTitle As String, strBody As String, Optional blnNotReady As Boolean = False) As Integer
        Dim ctx As New Microsoft.SharePoint.Client.ClientContext(TIT.mVariables.objMySettings.SharePointSettingsSiteURL)
        Dim objItem = ctx.Web.Lists.GetByTitle("Team KB").AddItem(New Microsoft.SharePoint.Client.ListItemCreationInformation)
        objItem("Title") = strTitle
        objItem("KBBody") = strBody
        objItem("KBNotReady") = blnNotReady
        objItem.Update()
        ctx.ExecuteQuery()
        Return objItem.Id
    End Function

    ''' <summary>The item of that ID in the team's KB list (Nothing once deleted).</summary>
    Private Shared Function ReadKB(intID As Integer) As Microsoft.SharePoint.Client.ListItem
        Dim ctx As New Microsoft.SharePoint.Client.ClientContext(TIT.mVariables.objMySettings.SharePointSettingsSiteURL)
        Dim colItems = ctx.Web.Lists.GetByTitle("Team KB").GetItems(Microsoft.SharePoint.Client.CamlQuery.CreateAllItemsQuery())
        ctx.Load(colItems)
        ctx.ExecuteQuery()
        Return colItems.Cast(Of Microsoft.SharePoint.Client.ListItem)().FirstOrDefault(Function(i) i.Id = intID)
    End Function

    ''' <summary>
    ''' Mode 4: the list ticked, the keyword typed (when given), Search clicked; subAct then runs on the
    ''' window and its result list; other windows go to fncOther (questions: Yes). Returns what failed.
    ''' </summary>
    Private Function InSearchWindow(subAct As Action(Of Form, ListView), Optional strKeyword As String = "", Optional fncOther As Func(Of Form, Boolean) = Nothing) As String
        Dim strFailed As String = ""
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmSearch" Then
                                         If fncOther IsNot Nothing AndAlso fncOther(objForm) Then Return True
                                         If objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing Then Return False
                                         objForm.DialogResult = DialogResult.Yes
                                         Return True
                                     End If
                                     Try
                                         Dim cmb = Ctl(Of CheckComboBoxTest.CheckedComboBox)(objForm, "cmbSharePointLists")
                                         UiThread.Pump(20000, Function() cmb.Items.Count > 0)
                                         cmb.SetItemChecked(0, True)
                                         If strKeyword <> "" Then
                                             Ctl(Of ComboBox)(objForm, "cmbSearchFields").SelectedIndex = 1
                                             Ctl(Of TextBox)(objForm, "txtKeyword").Text = strKeyword
                                         End If
                                         Ctl(Of Button)(objForm, "cmdSearch").PerformClick()
                                         Dim tmr = Ctl(Of Timer)(objForm, "TimerSearch")
                                         UiThread.Pump(30000, Function() Not tmr.Enabled)
                                         subAct(objForm, Ctl(Of ListView)(objForm, "lvResult"))
                                     Catch ex As Exception
                                         strFailed = ex.ToString()
                                     End Try
                                     objForm.Close()
                                     Return True
                                 End Function
        UiThread.Run(Sub() PeldeNor.TeamKBSPClient.mMain.RunCommand("4|" & ClientModes.strUser))
        Return strFailed & If(strFailed = "", "", vbLf & String.Join(vbLf, UiThread.SeenWindows))
    End Function

    Private Shared Sub SelectKB(lv As ListView, intID As Integer)
        Dim objItem = lv.Items.Cast(Of ListViewItem)().First(Function(i) CStr(i.Tag) = CStr(intID))
        objItem.Selected = True
    End Sub

    ''' <summary>Keywords: the KB whose title holds the word is listed, the other KB is not.</summary>
    <Fact>
    Public Sub KeywordSearchListsTheMatchingKBOnly()
        Try
            Dim intMatch As Integer = AddKB("Scanner jams " & strMark, "<p>Open the lid.</p>")
            Dim intOther As Integer = AddKB("Monitor flickers", "<p>Change the cable.</p>")
            Dim lstFound As New List(Of String)
            Dim strFailed = InSearchWindow(Sub(frm, lv) lstFound.AddRange(lv.Items.Cast(Of ListViewItem)().Select(Function(i) CStr(i.Tag))), strMark)
            Assert.True(strFailed = "", strFailed)
            Assert.Contains(CStr(intMatch), lstFound)
            Assert.DoesNotContain(CStr(intOther), lstFound)
        Finally
            UiThread.DialogHandler = Nothing
        End Try
    End Sub

    ''' <summary>Forward: a new mail holding the KB is drafted and the add-in is told to open it.</summary>
    <Fact>
    Public Sub ForwardDraftsAMailHoldingTheKB()
        Try
            Dim intID As Integer = AddKB("Fax tone " & strMark, "<p>Dial nine first " & strMark & ".</p>")
            Dim fncToldAddin = ClientModes.ListenAsTheAddin()
            Dim strFailed = InSearchWindow(Sub(frm, lv)
                                               SelectKB(lv, intID)
                                               Ctl(Of ToolStripButton)(frm, "cmdForward").PerformClick()
                                           End Sub)
            Assert.True(strFailed = "", strFailed)
            Dim strTold As String = fncToldAddin()
            Assert.True(strTold <> "", "the add-in was told nothing: " & String.Join(vbLf, UiThread.SeenWindows))
            Dim ns = New Outlook.Application().GetNamespace("MAPI")
            Dim objMail As Object = ns.GetItemFromID(Split(strTold, "|")(1), ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts).StoreID)
            Assert.Contains("Fax tone " & strMark, CStr(objMail.Subject))
            Assert.Contains("Dial nine first " & strMark, CStr(objMail.HTMLBody))
        Finally
            UiThread.DialogHandler = Nothing
        End Try
    End Sub

    ''' <summary>Edit: the KB is copied into a KB draft (Drafts\Team KB) for editing and the add-in told to show it.</summary>
    <Fact>
    Public Sub EditCopiesTheKBIntoADraft()
        Try
            Dim intID As Integer = AddKB("Dock " & strMark, "<p>Reseat the laptop " & strMark & ".</p>")
            Dim fncToldAddin = ClientModes.ListenAsTheAddin()
            Dim strFailed = InSearchWindow(Sub(frm, lv)
                                               SelectKB(lv, intID)
                                               Ctl(Of ToolStripButton)(frm, "cmdEdit").PerformClick()
                                           End Sub)
            Assert.True(strFailed = "", strFailed)
            Dim strTold As String = fncToldAddin()
            Assert.True(strTold <> "", "the add-in was told nothing: " & String.Join(vbLf, UiThread.SeenWindows))
            Dim ns = New Outlook.Application().GetNamespace("MAPI")
            Dim objPost As Object = ns.GetItemFromID(Split(strTold, "|")(1), ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts).StoreID)
            Assert.Equal("Dock " & strMark, CStr(objPost.Subject))
            Assert.Contains("Reseat the laptop " & strMark, CStr(objPost.HTMLBody))
        Finally
            UiThread.DialogHandler = Nothing
        End Try
    End Sub

    ''' <summary>Delete, confirmed: the KB is gone from the list and from the results; the other stays.</summary>
    <Fact>
    Public Sub DeleteRemovesTheKBAfterConfirming()
        Try
            Dim intID As Integer = AddKB("Old printer " & strMark, "<p>Retired.</p>")
            Dim intKept As Integer = AddKB("New printer " & strMark, "<p>In use.</p>")
            Dim blnListed As Boolean = True
            Dim strFailed = InSearchWindow(Sub(frm, lv)
                                               SelectKB(lv, intID)
                                               Ctl(Of ToolStripButton)(frm, "cmdDelete").PerformClick()
                                               blnListed = lv.Items.Cast(Of ListViewItem)().Any(Function(i) CStr(i.Tag) = CStr(intID))
                                           End Sub)
            Assert.True(strFailed = "", strFailed)
            Assert.Null(ReadKB(intID))
            Assert.NotNull(ReadKB(intKept))
            Assert.False(blnListed)
        Finally
            UiThread.DialogHandler = Nothing
        End Try
    End Sub

    ''' <summary>Not ready on a ready KB, then Ready on a not-ready one: the list's flag column follows each click.</summary>
    <Fact>
    Public Sub MarkNotReadyAndReadySetTheKBsFlag()
        Try
            Dim intReady As Integer = AddKB("Toner " & strMark, "<p>a</p>", False)
            Dim intNotReady As Integer = AddKB("Paper " & strMark, "<p>b</p>", True)
            Dim strFailed = InSearchWindow(Sub(frm, lv)
                                               SelectKB(lv, intReady)
                                               Ctl(Of ToolStripButton)(frm, "cmdNotReady").PerformClick()
                                               lv.SelectedItems.Clear()
                                               SelectKB(lv, intNotReady)
                                               Ctl(Of ToolStripButton)(frm, "cmdReady").PerformClick()
                                           End Sub)
            Assert.True(strFailed = "", strFailed)
            Assert.True(CBool(ReadKB(intReady)("KBNotReady")))
            Assert.False(CBool(ReadKB(intNotReady)("KBNotReady")))
        Finally
            UiThread.DialogHandler = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Export of the selected KB as a web page (HTML), an Excel sheet (XLS) and, through Word, a PDF
    ''' (the context menu) and a Word document (DOCX): each file named in the save dialog holds the KB.
    ''' </summary>
    <Fact>
    Public Sub ExportWritesTheSelectedKBInTheChosenFormats()
        Try
            Dim intID As Integer = AddKB("Projector " & strMark, "<p>Press input twice " & strMark & ".</p>")
            Dim strRoot As String = Path.Combine(Path.GetTempPath(), strMark)
            Dim dicMenus As New Dictionary(Of String, String) From {{"htm", "ExportAsWebPageHTMLToolStripMenuItem"}, {"xls", "ExportAsExcelSheetXLSToolStripMenuItem"},
                {"pdf", "AsAdobePDFToolStripMenuItem"}, {"docx", "ExportAsWordDocument20072010DOCXToolStripMenuItem"}}
            ' one window a format (Mono shows the window's one save dialog only once)
            For Each strFormat As String In dicMenus.Keys
                Dim strFailed = InSearchWindow(Sub(frm, lv)
                                                   SelectKB(lv, intID)
                                                   Ctl(Of ToolStripMenuItem)(frm, dicMenus(strFormat)).PerformClick()
                                               End Sub, fncOther:=Function(f) AnswerSaveDialog(f, strRoot & "." & strFormat))
                Assert.True(strFailed = "", strFailed)
            Next
            Dim strHTML As String = File.ReadAllText(strRoot & ".htm")
            Assert.Contains("Projector " & strMark, strHTML)
            Assert.Contains("Press input twice " & strMark, strHTML)
            Dim lstCells As New List(Of String)
            Using fs As New FileStream(strRoot & ".xls", FileMode.Open, FileAccess.Read)
                Dim objSheet = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
                For r As Integer = 0 To objSheet.LastRowNum
                    If objSheet.GetRow(r) IsNot Nothing Then lstCells.AddRange(objSheet.GetRow(r).Cells.Select(Function(c) c.ToString()))
                Next
            End Using
            Dim strPdf As String
            Using p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & strRoot & ".pdf"" -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                strPdf = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
            End Using
            Dim strDocx As String
            Using zip = IO.Compression.ZipFile.OpenRead(strRoot & ".docx")
                Using sr As New StreamReader(zip.GetEntry("word/document.xml").Open())
                    strDocx = Text.RegularExpressions.Regex.Replace(sr.ReadToEnd(), "<[^>]+>", "")
                End Using
            End Using
            For Each strFormat As String In dicMenus.Keys
                File.Delete(strRoot & "." & strFormat)
            Next
            Assert.Contains("Projector " & strMark, lstCells)
            Assert.Contains(lstCells, Function(c) c.Contains("Press input twice " & strMark))
            For Each strText As String In {strPdf, strDocx}
                Assert.Contains("Projector " & strMark, strText)
                Assert.Contains("Press input twice " & strMark, strText)
            Next
        Finally
            UiThread.DialogHandler = Nothing
        End Try
    End Sub

    ''' <summary>Mono's save dialog answered with strFile.</summary>
    Private Shared Function AnswerSaveDialog(f As Form, strFile As String) As Boolean
        Dim fld = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim owner = If(fld Is Nothing, Nothing, fld.GetValue(f))
        If Not TypeOf owner Is FileDialog Then Return False
        CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = strFile
        GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})
        Return True
    End Function

    ''' <summary>Fields: the person ticks Category in the column chooser; the results show it and the choice is kept for the next window.</summary>
    <Fact>
    Public Sub ColumnChooserKeepsTheChosenColumn()
        Try
            AddKB("Keyboard " & strMark, "<p>c</p>")
            Dim lstColumns As New List(Of String)
            Dim strFailed = InSearchWindow(Sub(frm, lv)
                                               Ctl(Of ToolStripButton)(frm, "cmdColumns").PerformClick()
                                               lstColumns.AddRange(lv.Columns.Cast(Of ColumnHeader)().Select(Function(c) CStr(c.Tag)))
                                           End Sub, fncOther:=Function(f)
                                                                   If f.GetType().Name <> "frmColumns" Then Return False
                                                                   Ctl(Of ListView)(f, "lvColumns").Items("ProblemCategory").Checked = True
                                                                   Ctl(Of Button)(f, "cmdConfirm").PerformClick()
                                                                   Return True
                                                               End Function)
            Assert.True(strFailed = "", strFailed)
            Assert.Contains("ProblemCategory", lstColumns)
            Dim objKept As New PeldeNor.TeamKBSPHelper.cUISettings
            objKept.ReadSearchUIValues()
            Assert.Contains("ProblemCategory", objKept.Search_Columns)
        Finally
            UiThread.DialogHandler = Nothing
        End Try
    End Sub

End Class

''' <summary>The team's data-source panel (mode TeamDataSource), on a site of its own: it changes the stored settings site.</summary>
Public Class DataSourceJobs

    ''' <summary>The team's new settings site chosen in the panel and saved: the site is stored and the add-in told.</summary>
    <Fact>
    Public Sub DataSourcePanelSavesTheChosenSettingsSite()
        Dim objModes As New ClientModes
        Try
            objModes.NewTeamKBSite()
            UiThread.SeenWindows.Clear()
            Dim strNewSite As String = "http://127.0.0.1/sites/kbnew" & Guid.NewGuid.ToString("N").Substring(0, 6)
            ' the team's new site, its settings list made by the admin
            Assert.True(New TIT.cSharePointConnection With {.ServerPath = strNewSite}.CreateNewList("TeamIssueTrackerSettings", "", Microsoft.SharePoint.Client.ListTemplateType.GenericList))
            Dim blnSaved As Boolean = False
            UiThread.DialogHandler = Function(objForm)
                                         If objForm.GetType().Name <> "frmManagerSettings" Then Return False
                                         ' the site as the panel's Browse hands it back (the pending choice), then Save
                                         Dim uc As Object = objForm.GetType().GetField("objControl").GetValue(objForm)
                                         uc.GetType().GetField("SettingsURL", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(uc, strNewSite)
                                         SearchJobs.Ctl(Of ToolStripButton)(objForm, "cmdSave").PerformClick()
                                         blnSaved = CBool(objForm.GetType().GetField("IsSaved").GetValue(objForm))
                                         objForm.Close()
                                         Return True
                                     End Function
            Dim fncToldAddin = ClientModes.ListenAsTheAddin()
            UiThread.Run(Sub() PeldeNor.TeamKBSPClient.mMain.RunCommand("TeamDataSource|" & ClientModes.strUser))
            Assert.True(blnSaved, String.Join(vbLf, UiThread.SeenWindows))
            Assert.Equal(strNewSite, TIT.mCommonCodes.ReadSettingFromRegistry("", "SharePointSettingsSiteURL", ""))
            Assert.True(fncToldAddin() <> "", "the add-in was not told")
        Finally
            objModes.CleanUp()
        End Try
    End Sub

End Class
