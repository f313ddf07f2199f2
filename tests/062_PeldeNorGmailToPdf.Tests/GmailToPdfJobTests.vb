''' <summary>
''' The PDF jobs of the Gmail to PDF Converter as fProgress runs them (by WorkMode), against dovecot
''' on 127.0.0.1 (the Gmail server of the account settings pointed at it), plus the rules they rest
''' on. PDF text is read back with poppler's pdftotext.
''' </summary>
Public Class GmailToPdfJobTests

    Private Function NewServer(intMessages As Integer) As DovecotServer
        Dim objServer As New DovecotServer
        Dim strInbox As String = objServer.AddUser("alice@example.com", "abcdefghijklmnop")
        Dim strArchive As String = objServer.Maildir("alice@example.com", "Archive")
        For i As Integer = 1 To intMessages
            objServer.AddMessage(strInbox, i, "Bob <bob@example.com>", "Report " & i, "Body " & i, New DateTime(2026, 3, 1).AddDays(i))
        Next
        objServer.AddMessage(strArchive, 900, "Carol <carol@example.com>", "Old minutes", "Minutes.", New DateTime(2025, 1, 5))
        objServer.Start()
        Return objServer
    End Function

    Private Function NewOutputFolder(objServer As DovecotServer) As String
        Dim strOut As String = Path.Combine(objServer.Root, "out")
        Directory.CreateDirectory(strOut)
        Return strOut
    End Function

    Private Function PdfFiles(strFolder As String) As String()
        Return Directory.GetFiles(strFolder, "*.pdf", SearchOption.AllDirectories).Select(Function(f) f.Substring(strFolder.Length + 1)).OrderBy(Function(s) s).ToArray()
    End Function

    Private Shared Function Run(strFile As String, strArgs As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(strFile, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim s As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s
    End Function

    Private Function PdfText(strPdf As String, Optional strPassword As String = "") As String
        Return Run("pdftotext", If(strPassword <> "", "-upw " & strPassword & " ", "") & """" & strPdf & """ -")
    End Function

    Private Function EmailsOfInbox(objRun As ProgramRun, ic As cImapConnector) As ListView
        Dim lv As New ListView
        ic.ListMessagesOfImapFolder(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), "INBOX", lv, New TextBox, New Label)
        Return lv
    End Function

    ''' <summary>eBatchPstToPDF: the checked folders of all accounts, one PDF per e-mail under destination\account\folder, watermarked.</summary>
    <Fact>
    Public Sub CheckedFoldersToOnePdfPerEmail()
        Using objServer As DovecotServer = NewServer(2), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            Assert.True(ic.Connected)
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"alice@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}, {"Archive", "Archive"}}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            objGlobalSettings.Watermarks.dicList("Draft") = New cWatermark With {.TemplateName = "Draft", .WatermarkType = enWatermarkType.Text, .watermarkText = {"DRAFT COPY"}}
            selectedWatermark = "Draft"
            WorkMode = eBatchMode.eBatchPstToPDF
            objRun.RunProgressWork()
            Dim files = PdfFiles(strPdfDestinationFolder)
            Assert.Equal(3, files.Length)
            Dim strReport1 As String = files.First(Function(f) f.Contains("Report 1"))
            Dim strText As String = PdfText(Path.Combine(strPdfDestinationFolder, strReport1))
            Assert.Contains("Body 1", strText)
            Assert.Contains("DRAFT COPY", strText)
        End Using
    End Sub


    ''' <summary>eBatchPstToPDF with "combine emails of each folder": one PDF per folder holding every e-mail.</summary>
    <Fact>
    Public Sub CheckedFolderMergedToOnePdf()
        Using objServer As DovecotServer = NewServer(2), objRun As New ProgramRun
            objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"alice@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            blnMergeFolderToOnePdf = True
            WorkMode = eBatchMode.eBatchPstToPDF
            objRun.RunProgressWork()
            Dim files = PdfFiles(strPdfDestinationFolder)
            Assert.Single(files)
            Dim strText As String = PdfText(Path.Combine(strPdfDestinationFolder, files(0)))
            Assert.Contains("Body 1", strText)
            Assert.Contains("Body 2", strText)
        End Using
    End Sub

    ''' <summary>eBatchEmailsToPDF merged: the checked e-mails (UIDs in colItems) into one named PDF.</summary>
    <Fact>
    Public Sub CheckedEmailsMergedToNamedPdf()
        Using objServer As DovecotServer = NewServer(3), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            Dim lv As ListView = EmailsOfInbox(objRun, ic)
            objSelectedImapConnector = ic
            colItems = New Dictionary(Of String, String)
            For Each objItem As ListViewItem In lv.Items
                If objItem.Text <> "Report 2" Then colItems(objItem.Name) = objItem.Text
            Next
            strPdfDestinationFolder = NewOutputFolder(objServer)
            blnMergeEmailsToOnePdf = True
            strOnePdfName = "Selected"
            WorkMode = eBatchMode.eBatchEmailsToPDF
            objRun.RunProgressWork()
            Assert.Equal({"Selected.pdf"}, PdfFiles(strPdfDestinationFolder))
            Dim strText As String = PdfText(Path.Combine(strPdfDestinationFolder, "Selected.pdf"))
            Assert.Contains("Body 1", strText)
            Assert.Contains("Body 3", strText)
            Assert.DoesNotContain("Body 2", strText)
        End Using
    End Sub

    ''' <summary>
    ''' eSingleEmailToPDF with the watermark, security and Bates templates chosen in the save
    ''' dialog: the PDF opens only with the password and shows the watermark and Bates number.
    ''' </summary>
    <Fact>
    Public Sub SingleEmailWithWatermarkPasswordAndBates()
        Using objServer As DovecotServer = NewServer(1), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            Dim lv As ListView = EmailsOfInbox(objRun, ic)
            objGlobalSettings.Watermarks.dicList("Draft") = New cWatermark With {.TemplateName = "Draft", .WatermarkType = enWatermarkType.Text, .watermarkText = {"DRAFT COPY"}}
            objGlobalSettings.Securitys.dicList("Locked") = New cSecurity With {.TemplateName = "Locked", .blnOpenPassword = True, .strOpenPassword = "pw123"}
            objGlobalSettings.Bates.dicList("Case") = New cBate With {.BatesTemplateName = "Case", .strPrefix = "GM-", .intStartNumber = 7, .intDigits = 4}
            selectedWatermark = "Draft" : selectedSecurity = "Locked" : selectedBates = "Case"
            objSelectedEmail = ic.GetImapMailMessage("INBOX", lv.Items(0).Name)
            strOutputEmailPdfFile = Path.Combine(NewOutputFolder(objServer), "One.pdf")
            intAttachmentType = enPDFExportMode.None
            WorkMode = eBatchMode.eSingleEmailToPDF
            objRun.RunProgressWork()
            Dim strPdf As String = Path.Combine(objServer.Root, "out", "One.pdf")
            Assert.True(File.Exists(strPdf))
            Assert.True(mPDF.IsPdfPasswordProtected(strPdf))
            Assert.Equal("", PdfText(strPdf).Trim())
            Dim strText As String = PdfText(strPdf, "pw123")
            Assert.Contains("Body 1", strText)
            Assert.Contains("DRAFT COPY", strText)
            Assert.Contains("GM-0007", strText)
        End Using
    End Sub

    ''' <summary>eBatchPstToPDF with "convert attachments to PDF": the attachment gets a PDF of its own beside the e-mail's.</summary>
    <Fact>
    Public Sub AttachmentConvertedToOwnPdf()
        Using objServer As New DovecotServer, objRun As New ProgramRun
            Dim strInbox As String = objServer.AddUser("alice@example.com", "abcdefghijklmnop")
            objServer.AddMessageWithAttachment(strInbox, 1, "Invoice", "See the notes.", "notes.txt", "Notes of the meeting")
            objServer.Start()
            objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"alice@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            intAttachmentType = enPDFExportMode.AttachmentToPdf
            WorkMode = eBatchMode.eBatchPstToPDF
            objRun.RunProgressWork()
            Dim files = PdfFiles(strPdfDestinationFolder)
            Assert.Equal(2, files.Length)
            Dim strAttachmentPdf As String = files.First(Function(f) f.Contains("notes.txt"))
            Assert.Contains("Notes of the meeting", PdfText(Path.Combine(strPdfDestinationFolder, strAttachmentPdf)))
            Assert.Contains("See the notes.", PdfText(Path.Combine(strPdfDestinationFolder, files.First(Function(f) Not f.Contains("notes.txt")))))
        End Using
    End Sub

    ''' <summary>eBatchBasketToPDF: a local file and an e-mail of the basket, each to its own PDF.</summary>
    <Fact>
    Public Sub BasketFileAndEmailToPdfs()
        Using objServer As DovecotServer = NewServer(1), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            Dim lv As ListView = EmailsOfInbox(objRun, ic)
            Dim strLocal As String = Path.Combine(objServer.Root, "agenda.txt")
            File.WriteAllText(strLocal, "Agenda for Monday")
            colBasketItems = New Dictionary(Of String, sBasketItem) From {
                {"1", New sBasketItem With {.ImapAccount = "", .UidOrFilePath = strLocal}},
                {"2", New sBasketItem With {.ImapAccount = "alice@example.com", .ImapFolder = "INBOX", .UidOrFilePath = lv.Items(0).Name}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            WorkMode = eBatchMode.eBatchBasketToPDF
            objRun.RunProgressWork()
            Dim files = PdfFiles(strPdfDestinationFolder)
            Assert.Equal(2, files.Length)
            Dim strAll As String = String.Join(" ", files.Select(Function(f) PdfText(Path.Combine(strPdfDestinationFolder, f))))
            Assert.Contains("Agenda for Monday", strAll)
            Assert.Contains("Body 1", strAll)
        End Using
    End Sub

End Class
