''' <summary>
''' The converter's jobs, each started as the program is started: "file-or-folder… action"
''' (3 quick convert, 6 watched-folder conversion), through the Word and Excel stand-ins and
''' LibreOffice; the PDFs are read back with poppler.
''' </summary>
Public Class FileToPDFJobTests

    <Fact>
    Public Sub QuickConvert_WordDocument_ToPdfBesideIt()
        Using run As New ProgramRun
            Dim strDoc As String = run.MakeInput("report.docx", "Quarterly report" & vbLf & "Sales rose in March.")
            run.Run(strDoc, "3")
            Dim strPdf As String = Path.Combine(run.Root, "report.pdf")
            Assert.True(File.Exists(strPdf), "no PDF written")
            Dim strText As String = run.PdfText(strPdf)
            Assert.Contains("Quarterly report", strText)
            Assert.Contains("Sales rose in March.", strText)
            Assert.Contains("report.docx", strText)   ' the file name printed on the page (default setting)
        End Using
    End Sub

    <Fact>
    Public Sub QuickConvert_Workbook_ToOnePagePdf()
        Using run As New ProgramRun
            Dim strBook As String = run.MakeInput("sales.xlsx", "Item,Amount" & vbLf & "Apples,12" & vbLf & "Pears,7")
            run.Run(strBook, "3")
            Dim strPdf As String = Path.Combine(run.Root, "sales.pdf")
            Assert.True(File.Exists(strPdf), "no PDF written")
            Assert.Matches("Apples\s+12", run.PdfText(strPdf))
            Assert.Contains("Pages:           1", run.PdfInfo(strPdf))
        End Using
    End Sub

    <Fact>
    Public Sub QuickConvert_WebPage_OnTheSettingsPaper()
        Using run As New ProgramRun
            Dim strHtml As String = run.MakeInput("prices.html", "<html><body><h1>Price list</h1><p>Widget 10 EUR</p></body></html>")
            run.Run(strHtml, "3")
            Dim strPdf As String = Path.Combine(run.Root, "prices.pdf")
            Assert.Contains("Widget 10 EUR", run.PdfText(strPdf))
            Assert.Contains("612 x 792 pts (letter)", run.PdfInfo(strPdf))   ' intPaperSize: Letter
        End Using
    End Sub

    <Fact>
    Public Sub QuickConvert_Folder_ConvertsEachFile()
        Using run As New ProgramRun
            Dim strFolder As String = Path.Combine(run.Root, "inbox")
            run.MakeInput("minutes.txt", "Minutes of the board", strFolder)
            run.MakeInput("budget.xlsx", "Line,Cost" & vbLf & "Rent,900", strFolder)
            run.Run(strFolder, "3")
            Assert.Contains("Minutes of the board", run.PdfText(Path.Combine(strFolder, "minutes.pdf")))
            Assert.Matches("Rent\s+900", run.PdfText(Path.Combine(strFolder, "budget.pdf")))
        End Using
    End Sub

    <Fact>
    Public Sub WatchedFolderRule_ConvertsIntoTheRulesOutputFolder()
        Using run As New ProgramRun
            Dim strIn As String = Path.Combine(run.Root, "watched")
            Dim strOut As String = Path.Combine(run.Root, "converted")
            Directory.CreateDirectory(strOut)
            Dim strDoc As String = run.MakeInput("letter.docx", "Dear customer", strIn)
            Dim objSettings As New cSettings
            objSettings.ReadSettings()
            Dim strSavedRules As String = objSettings.objAutomationList.ToText()
            Dim objRule As New cAutomation With {.SourceFolder = strIn, .OutputFolder = strOut, .IsActive = True}
            objRule.Extensions.FromString("docx")
            objSettings.objAutomationList.dicList(strIn) = objRule
            objSettings.WriteSettings()
            ProgramRun.SaveRegistry()
            Try
                run.Run(strDoc, "6")
            Finally
                objSettings.objAutomationList.dicList.Clear()
                objSettings.objAutomationList.FromText(strSavedRules)
                objSettings.WriteSettings()
                ProgramRun.SaveRegistry()
            End Try
            Dim strPdf As String = Path.Combine(strOut, "letter.pdf")
            Assert.True(File.Exists(strPdf), "no PDF in the rule's output folder")
            Assert.Contains("Dear customer", run.PdfText(strPdf))
        End Using
    End Sub

    <Fact>
    Public Sub Merge_ConvertedPdfsIntoOne()
        Using run As New ProgramRun
            Dim strA As String = run.MakeInput("a.pdf", "First part")
            Dim strB As String = run.MakeInput("b.pdf", "Second part")
            Dim strMerged As String = Path.Combine(run.Root, "merged.pdf")
            Assert.True(mPDFMerger.PerformPDFMerger({strA, strB}, "a" & vbCrLf & "b", strMerged, False, False))
            Assert.Contains("Pages:           2", run.PdfInfo(strMerged))
            Dim strText As String = run.PdfText(strMerged)
            Assert.True(strText.IndexOf("First part") < strText.IndexOf("Second part"), strText)
        End Using
    End Sub

    <Fact>
    Public Sub AutomationService_ConvertsAFileDroppedInTheWatchedFolder()
        Using run As New ProgramRun
            Dim strIn As String = Path.Combine(run.Root, "dropbox")
            Dim strOut As String = Path.Combine(run.Root, "pdfs")
            Directory.CreateDirectory(strIn)
            Directory.CreateDirectory(strOut)
            Dim strDoc As String = run.MakeInput("invoice.docx", "Invoice 2041", run.Root)
            Dim objSettings As New cSettings
            objSettings.ReadSettings()
            Dim strSavedRules As String = objSettings.objAutomationList.ToText()
            Dim objRule As New cAutomation With {.SourceFolder = strIn, .OutputFolder = strOut, .IsActive = True}
            objRule.Extensions.FromString("docx")
            objSettings.objAutomationList.dicList(strIn) = objRule
            objSettings.WriteSettings()
            ProgramRun.SaveRegistry()
            Dim strPdf As String = Path.Combine(strOut, "invoice.pdf")
            Using objService As Process = run.Start("PeldeNor.FileToPDFAutomation.exe")
                Try
                    Threading.Thread.Sleep(8000)   ' the service reads its rules and starts watching
                    File.Copy(strDoc, Path.Combine(strIn, "invoice.docx"))
                    Dim dteEnd As Date = Now.AddSeconds(90)
                    Do Until File.Exists(strPdf) OrElse Now > dteEnd
                        Threading.Thread.Sleep(1000)
                    Loop
                    Threading.Thread.Sleep(2000)
                Finally
                    If Not objService.HasExited Then objService.Kill()
                    objSettings.objAutomationList.dicList.Clear()
                    objSettings.objAutomationList.FromText(strSavedRules)
                    objSettings.WriteSettings()
                    ProgramRun.SaveRegistry()
                End Try
            End Using
            Assert.True(File.Exists(strPdf), "the service did not convert the dropped file")
            Assert.Contains("Invoice 2041", run.PdfText(strPdf))
        End Using
    End Sub

End Class
