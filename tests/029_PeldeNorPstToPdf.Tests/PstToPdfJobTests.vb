Imports System.Reflection

''' <summary>
''' PST to PDF Converter (029) on a .pst written through the Redemption stand-in, started as Main
''' starts it (settings, licence: the trial is in force): the main form opens the PST
''' (fMain.LoadPST), a click on a folder lists its messages, and the conversions run in fProgress
''' as the "Save as PDF" buttons start them (Word stand-in on LibreOffice for the email bodies).
''' </summary>
<Collection("PstToPdf")>
Public Class PstToPdfJobTests
    Private Shared m_Ready As Boolean
    Friend Shared ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "psttopdf-tests-" & Process.GetCurrentProcess().Id)
    Private Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Sub StartLikeMain()
        If Not m_Ready Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(WorkDir, "registry"))
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(WorkDir, "store"))
            m_Ready = True
        End If
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        subGetLicense()
        objRdoSessionCollection = New Collection
        objRdoSession = Nothing
        blnMergePstToOnePdf = False : blnMergeFolderToOnePdf = False : blnMergeEmailsToOnePdf = False
        strLastErrorReport = ""
    End Sub

    ''' <summary>A .pst with n messages in its folder "Inbox" (the first with the attachment given), written through the Redemption stand-in.</summary>
    Private Shared Function MakePst(strName As String, n As Integer, Optional strAttachment As String = "") As String
        Dim strPst = Path.Combine(WorkDir, strName)
        Directory.CreateDirectory(WorkDir)
        Dim s As New Redemption.RDOSession()
        Dim st = s.LogonPstStore(strPst, 2, Path.GetFileNameWithoutExtension(strName))
        Dim f = st.IPMRootFolder.Folders.OpenOrAdd("Inbox")
        For k = 1 To n
            Dim m = f.Items.Add()
            m.Subject = "Item " & k
            m.Body = "Body of item " & k
            m.ReceivedTime = New Date(2024, 1, 1).AddHours(k)
            If k = 1 AndAlso strAttachment <> "" Then m.Attachments.Add(strAttachment)
            m.Save()
        Next
        s.Logoff()
        Return strPst
    End Function

    Private Shared Function Field(Of T)(frm As fMain, strName As String) As T
        Return DirectCast(GetType(fMain).GetField("_" & strName, flags).GetValue(frm), T)
    End Function

    ''' <summary>The main form with the PST opened and its Inbox selected (listed).</summary>
    Private Shared Function OpenAndListInbox(strPst As String) As fMain
        Dim frm As New fMain
        frm.LoadPST(strPst)
        Dim tv = Field(Of TreeView)(frm, "tvFolders")
        Dim node = tv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("Inbox ("))
        GetType(fMain).GetMethod("tvFolders_AfterSelect", flags).Invoke(frm, {tv, New TreeViewEventArgs(node, TreeViewAction.ByMouse)})
        Return frm
    End Function

    ''' <summary>What cmdSaveAsPdfFolders_Click gathers: the checked folders of the open PSTs.</summary>
    Private Shared Sub CheckInbox(frm As fMain)
        Dim tv = Field(Of TreeView)(frm, "tvFolders")
        tv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("Inbox (")).Checked = True
        colPSTs.Clear()
        colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
        Dim colFolders As New Dictionary(Of String, String)
        GetType(fMain).GetMethod("ScanCheckedFolders", flags).Invoke(frm, {tv.Nodes(0), colFolders})
        colFoldersCollection.Add(tv.Nodes(0).Name, colFolders)
        colPSTs.Add(tv.Nodes(0).Name, Path.GetFileName(tv.Nodes(0).Name))
    End Sub

    Private Shared Sub RunInProgressForm(enMode As eBatchMode)
        WorkMode = enMode
        InitializeWatermarkSecurity()
        Using frm As New fProgress
            frm.ShowDialog()
        End Using
        WorkMode = eBatchMode.Manual
    End Sub

    Private Shared Function NewDestination(strName As String) As String
        Dim strDir = Path.Combine(WorkDir, strName)
        Directory.CreateDirectory(strDir)
        strPdfDestinationFolder = strDir
        Return strDir
    End Function

    Private Shared Function PdfText(strPdf As String) As String
        Using doc = UglyToad.PdfPig.PdfDocument.Open(strPdf)
            Return String.Join(" ", doc.GetPages().Select(Function(p) p.Text))
        End Using
    End Function

    <Fact>
    Public Sub CheckedFolder_EachEmailBecomesAPdf()
        StartLikeMain()
        Dim frm = OpenAndListInbox(MakePst("folders.pst", 2))
        Dim lv = Field(Of ListView)(frm, "lvEmails")
        Assert.Equal({"Item 1", "Item 2"}, lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())
        CheckInbox(frm)
        Dim strDest = NewDestination("out-folders")
        RunInProgressForm(eBatchMode.eBatchPstToPDF)
        Dim files = Directory.GetFiles(strDest, "*.pdf", SearchOption.AllDirectories)
        Assert.True(files.Length = 2, strLastErrorReport & String.Join(";", files))
        Assert.Contains("Body of item 2", PdfText(files.First(Function(f) f.EndsWith("Item 2.pdf"))))
    End Sub

    <Fact>
    Public Sub CheckedFolders_MergedIntoOnePdfPerPst()
        StartLikeMain()
        Dim frm = OpenAndListInbox(MakePst("merge.pst", 2))
        CheckInbox(frm)
        Dim strDest = NewDestination("out-merge")
        blnMergePstToOnePdf = True
        RunInProgressForm(eBatchMode.eBatchPstToPDF)
        Dim files = Directory.GetFiles(strDest, "*.pdf", SearchOption.AllDirectories)
        Assert.True(files.Length = 1, strLastErrorReport & String.Join(";", files))
        Assert.Equal("merge.pst.pdf", Path.GetFileName(files(0)))
        Dim strText = PdfText(files(0))
        Assert.Contains("Body of item 1", strText)
        Assert.Contains("Body of item 2", strText)
    End Sub

    <Fact>
    Public Sub CheckedEmails_MergedIntoOnePdf()
        StartLikeMain()
        Dim frm = OpenAndListInbox(MakePst("emails.pst", 3))
        Dim lv = Field(Of ListView)(frm, "lvEmails")
        colItems.Clear()
        For Each lvItem As ListViewItem In lv.Items
            If lvItem.Text <> "Item 2" Then colItems.Add(lvItem.Name, CStr(lvItem.Tag))
        Next
        strCurrentPstPath = CStr(lv.Tag)
        Dim strDest = NewDestination("out-emails")
        blnMergeEmailsToOnePdf = True
        strOnePdfName = "Chosen"
        RunInProgressForm(eBatchMode.eBatchEmailsToPDF)
        Dim strPdf = Path.Combine(strDest, "Chosen.pdf")
        Assert.True(File.Exists(strPdf), strLastErrorReport & String.Join(";", Directory.GetFiles(strDest)))
        Dim strText = PdfText(strPdf)
        Assert.Contains("Body of item 3", strText)
        Assert.DoesNotContain("Body of item 2", strText)
    End Sub

    <Fact>
    Public Sub AttachmentsEmbeddedInTheEmailsPdf()
        StartLikeMain()
        Dim strNote = Path.Combine(WorkDir, "note.txt")
        Directory.CreateDirectory(WorkDir)
        File.WriteAllText(strNote, "attached note")
        Dim frm = OpenAndListInbox(MakePst("attach.pst", 1, strNote))
        CheckInbox(frm)
        Dim strDest = NewDestination("out-attach")
        intAttachmentType = enPDFExportMode.SaveAllToFolder
        Try
            RunInProgressForm(eBatchMode.eBatchPstToPDF)
        Finally
            intAttachmentType = enPDFExportMode._Default
        End Try
        Dim files = Directory.GetFiles(strDest, "*.pdf", SearchOption.AllDirectories)
        Assert.True(files.Length = 1, strLastErrorReport & String.Join(";", files))
        Using doc = UglyToad.PdfPig.PdfDocument.Open(files(0))
            Dim embedded As IReadOnlyList(Of UglyToad.PdfPig.Content.EmbeddedFile) = Nothing
            Assert.True(doc.Advanced.TryGetEmbeddedFiles(embedded))
            Assert.Equal("attached note", System.Text.Encoding.UTF8.GetString(embedded.Single().Bytes.ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub AttachmentsConvertedToPdfsOfTheirOwn()
        StartLikeMain()
        Dim strNote = Path.Combine(WorkDir, "memo.txt")
        Directory.CreateDirectory(WorkDir)
        File.WriteAllText(strNote, "memo text")
        Dim frm = OpenAndListInbox(MakePst("attachpdf.pst", 1, strNote))
        CheckInbox(frm)
        Dim strDest = NewDestination("out-attachpdf")
        intAttachmentType = enPDFExportMode.SaveAsPDF
        Try
            RunInProgressForm(eBatchMode.eBatchPstToPDF)
        Finally
            intAttachmentType = enPDFExportMode._Default
        End Try
        Dim files = Directory.GetFiles(strDest, "*.pdf", SearchOption.AllDirectories)
        Assert.True(files.Length = 2, strLastErrorReport & String.Join(";", files))
        Assert.Contains("memo text", PdfText(files.Single(Function(f) Path.GetFileName(f) <> "Item 1.pdf")))
    End Sub

    <Fact>
    Public Sub Settings_AttachmentModeIsKeptAndPutInForce()
        StartLikeMain()
        Using frm As New fSettings
            frm.Show()
            Dim cmbMode = frm.Controls.OfType(Of TabControl)().Single().TabPages(0).Controls.OfType(Of ComboBox)().First()
            cmbMode.SelectedIndex = enPDFExportMode.SaveAllToFolder
            GetType(fSettings).GetMethod("cmdOK_Click", flags).Invoke(frm, {frm, EventArgs.Empty})
        End Using
        Try
            Dim objRead As New cSettings
            objRead.ReadSettings()
            Assert.Equal(CInt(enPDFExportMode.SaveAllToFolder), objRead.intAttachmentType)
            Assert.Equal(enPDFExportMode.SaveAllToFolder, intAttachmentType)
        Finally
            objGlobalSettings.intAttachmentType = 0
            objGlobalSettings.WriteSettings()
            intAttachmentType = enPDFExportMode._Default
        End Try
    End Sub

    ''' <summary>The security template of the settings protects the PDFs while the trial runs; once it is over, templates are not loaded (IsTrialOver).</summary>
    <Fact>
    Public Sub PasswordTemplate_AppliesOnlyWhileTheTrialRuns()
        StartLikeMain()
        Dim strTemplate = Path.Combine(mSecurityWatermark.GetTemplatesFolder(), "Test029.sprofile")
        File.WriteAllText(strTemplate, "<SECURITY><ENABLEREADPASSWORD>True</ENABLEREADPASSWORD><READPASSWORD>secret</READPASSWORD></SECURITY>")
        Dim blnEvalWas = blnEval, blnRegisteredWas = blnRegistered
        Try
            objGlobalSettings.DefaultTemplateSecurity1 = "Test029"
            Dim frm = OpenAndListInbox(MakePst("secure.pst", 1))
            CheckInbox(frm)
            Dim strDest = NewDestination("out-secure")
            RunInProgressForm(eBatchMode.eBatchPstToPDF)
            Dim strPdf = Directory.GetFiles(strDest, "*.pdf", SearchOption.AllDirectories).Single()
            Assert.ThrowsAny(Of Exception)(Sub() UglyToad.PdfPig.PdfDocument.Open(strPdf).Dispose())
            Using doc = UglyToad.PdfPig.PdfDocument.Open(strPdf, New UglyToad.PdfPig.ParsingOptions With {.Password = "secret"})
                Assert.Contains("Body of item 1", doc.GetPage(1).Text)
            End Using

            mGlobal.PDFSecurity = Nothing
            blnEval = False : blnRegistered = False
            Assert.True(IsTrialOver())
            strDest = NewDestination("out-trialover")
            RunInProgressForm(eBatchMode.eBatchPstToPDF)
            strPdf = Directory.GetFiles(strDest, "*.pdf", SearchOption.AllDirectories).Single()
            Assert.Contains("Body of item 1", PdfText(strPdf))
        Finally
            blnEval = blnEvalWas : blnRegistered = blnRegisteredWas
            objGlobalSettings.DefaultTemplateSecurity1 = ""
            mGlobal.PDFSecurity = Nothing
            File.Delete(strTemplate)
        End Try
    End Sub

    ''' <summary>A merge with no PDF left to merge makes no file and reports nothing.</summary>
    <Fact>
    Public Sub Merger_WithNoExistingPdf_GivesNoFile()
        StartLikeMain()
        Dim strOut = Path.Combine(NewDestination("out-none"), "none.pdf")
        Dim strCommand = EncodeFriendlyCommandParameter(Path.Combine(WorkDir, "missing.pdf")) & "|a|" & EncodeFriendlyCommandParameter(strOut) & "|0|0|||"
        Assert.Equal("", PerformPDFMerger(strCommand))
        Assert.False(File.Exists(strOut))
        Assert.Equal("", strLastErrorReport)
    End Sub

    ''' <summary>The filter dialog's keyword narrows the list and what the folder conversion takes.</summary>
    <Fact>
    Public Sub Filter_NarrowsListAndConversion()
        StartLikeMain()
        Dim frm = OpenAndListInbox(MakePst("filter.pst", 3))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If TypeOf f Is frmFilters Then CType(GetType(frmFilters).GetField("_tbKeywords", flags).GetValue(f), TextBox).Text = "Item 2" : f.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        Try
            GetType(fMain).GetMethod("cbFilterPst_Click", flags).Invoke(frm, {frm, EventArgs.Empty})
        Finally
            t.Stop()
        End Try
        Dim strSql = CStr(GetType(fMain).GetField("Sql", flags).GetValue(frm))
        Assert.NotEqual("", strSql)
        Dim tv = Field(Of TreeView)(frm, "tvFolders")
        Dim node = tv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("Inbox ("))
        GetType(fMain).GetMethod("tvFolders_AfterSelect", flags).Invoke(frm, {tv, New TreeViewEventArgs(node, TreeViewAction.ByMouse)})
        Assert.Equal({"Item 2"}, Field(Of ListView)(frm, "lvEmails").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        CheckInbox(frm)
        Dim strDest = NewDestination("out-filter")
        WorkMode = eBatchMode.eBatchPstToPDF
        Using frmProgress As New fProgress
            frmProgress.SQL = strSql
            frmProgress.ShowDialog()
        End Using
        WorkMode = eBatchMode.Manual
        Assert.Equal({"Item 2.pdf"}, Directory.GetFiles(strDest, "*.pdf", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub
End Class

''' <summary>The tests share the program's module state, so they run one after another; the work folder goes at the end.</summary>
<CollectionDefinition("PstToPdf")>
Public Class PstToPdfCollection
    Implements ICollectionFixture(Of WorkDirCleanup)
End Class

Public Class WorkDirCleanup
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Directory.Exists(PstToPdfJobTests.WorkDir) Then Directory.Delete(PstToPdfJobTests.WorkDir, True)
        Catch
        End Try
    End Sub
End Class
