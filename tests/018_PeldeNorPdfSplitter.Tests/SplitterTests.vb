Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports PeldeNor.PdfSplitter

''' <summary>
''' The split job of the PDF Splitter through its main form: open a PDF as the Open PDF button
''' does (OpenPdfFile, then the thumbnail worker), tick pages, click Split PDFs; the naming dialog
''' and the closing message box are answered by a timer.
''' </summary>
Public Class SplitterTests

    Private ReadOnly Dialogs As New List(Of String)

    Private Shared Function Member(ByVal name As String) As MemberInfo
        Return GetType(frmMain).GetMember(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)(0)
    End Function

    Private Shared Function Field(Of T)(ByVal frm As frmMain, ByVal name As String) As T
        Dim m = Member(name)
        If TypeOf m Is PropertyInfo Then Return CType(DirectCast(m, PropertyInfo).GetValue(frm), T)
        Return CType(DirectCast(m, FieldInfo).GetValue(frm), T)
    End Function

    Private Sub RunSta(ByVal action As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    objGlobalSettings = New cSettings
                                    objGlobalSettings.ReadSettings()
                                    Dim closer As New System.Windows.Forms.Timer With {.Interval = 150}
                                    AddHandler closer.Tick, AddressOf AnswerDialogs
                                    closer.Start()
                                    action()
                                    closer.Stop()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(TimeSpan.FromMinutes(3)), "scenario did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmSplitPdfSettings Then
                ' the naming dialog: its folder and name were filled from the settings; Split
                CType(GetType(frmSplitPdfSettings).GetField("_cmdSplit", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Button).PerformClick()
            ElseIf TypeOf f Is frmErrorReport Then
                Dialogs.Add("ERROR: " & CType(GetType(frmErrorReport).GetField("_txtReport", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), TextBox).Text)
                f.Hide()
            ElseIf f.Modal AndAlso f.GetType().Name.Contains("MessageBox") Then
                Dim fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dialogs.Add("MSG: " & If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text))
                f.Close()
            End If
        Next
    End Sub

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(90)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Application.DoEvents()
        Assert.True(condition(), "condition not met")
    End Sub

    Private Shared Function PageTexts(ByVal pdf As String) As String()
        Using d = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Return d.GetPages().Select(Function(p) p.Text.Trim()).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub SplitWritesOneFilePerTickedPage()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "pdfsplit-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        RunSta(Sub()
                   ' a 4-page PDF made with the organizer's blank-page writer and merger
                   Dim parts As New List(Of String)
                   For Each s As String In {"P1", "P2", "P3", "P4"}
                       Dim p As String = Path.Combine(dir, s & ".pdf")
                       mPDF.CreateBlankPdf(p, s)
                       parts.Add(p)
                   Next
                   Dim pdf As String = Path.Combine(dir, "report.pdf")
                   Assert.True(mPDFMerger.CombinePdfs(False, parts.ToArray(), parts.ToArray(), Nothing, pdf, False))
                   Dim outDir As String = Path.Combine(dir, "out")
                   Directory.CreateDirectory(outDir)

                   Dim frm As New frmMain
                   frm.Show()
                   ' as cmdOpen_Click does once the file dialog returned the file
                   Dim intPages As Integer = 0
                   Assert.True(frm.OpenPdfFile(pdf, intPages))
                   Assert.Equal(4, intPages)
                   Field(Of ImageList)(frm, "ilPages").Images.Add("empty", Field(Of ImageList)(frm, "ilPagesDefault").Images(0))
                   Dim worker = Field(Of ComponentModel.BackgroundWorker)(frm, "BackgroundWorker1")
                   worker.RunWorkerAsync()
                   WaitFor(Function() Not worker.IsBusy AndAlso Field(Of Button)(frm, "cmdSplitPDFs").Enabled)
                   Assert.Equal(4, frm.lvPages.Items.Count)

                   ' every page starts a file; the naming dialog opens on this folder, "report-N.pdf"
                   For Each item As ListViewItem In frm.lvPages.Items
                       item.Checked = True
                   Next
                   mMain.objUISettings.PdfSplitter_FolderLocation = outDir
                   mMain.objUISettings.PdfSplitter_SplitChoice = 0
                   DirectCast(Member("cmdSplitPDFs_Click"), MethodInfo).Invoke(frm, {Nothing, EventArgs.Empty})
                   frm.Dispose()
                   Assert.Equal({"MSG: 4 new Pdf files had been splitted in " & outDir}, Dialogs.ToArray())
               End Sub)
        Dim outFiles = Directory.GetFiles(Path.Combine(dir, "out")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
        Assert.Equal({"report-1.pdf", "report-2.pdf", "report-3.pdf", "report-4.pdf"}, outFiles)
        For i As Integer = 1 To 4
            Assert.Equal({"P" & i}, PageTexts(Path.Combine(dir, "out", "report-" & i & ".pdf")))
        Next
    End Sub

    <Fact>
    Public Sub TheFolderOfAChosenFileIsItsParentDirectory()
        ' the Open PDF dialog keeps the folder of the chosen file for next time
        Assert.Equal("/home/user/Documents/", fncGetFolderPath("/home/user/Documents/report.pdf"))
        Assert.Equal("C:\Docs\", fncGetFolderPath("C:\Docs\report.pdf"))
    End Sub
End Class
