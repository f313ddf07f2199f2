Imports System.IO

''' <summary>
''' The job of PDF Page Inserter through its main window: files queued, "Insert To PDF" with the
''' target PDF picked in the file dialog, the append job run by the progress window; then the
''' rules it rests on.
''' </summary>
Public Class InserterTests

    Private Shared Sub Insert(ByVal files As String(), ByVal target As String)
        Dim frm As New fMain
        frm.Show()
        CallOn(frm, "ListEmailsInLV", New Object() {files})
        Assert.Equal(files.Length, frm.lvFiles.Items.Count)
        AnswerFile = target
        Try
            CallOn(frm, "subAppendFilesToExistingPdf")
        Finally
            AnswerFile = Nothing
        End Try
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub InsertToPdfAppendsTheQueuedFilesAfterTheExistingPages()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim target = MakePdf(dir, "contract", "Contract text")
                   Dim a = MakePdf(dir, "annex1", "Annex one")
                   Dim b = MakePdf(dir, "annex2", "Annex two")
                   objGlobalSettings.intInsertAt = 1
                   objGlobalSettings.DefaultTemplateSecurity1 = ""
                   objGlobalSettings.DefaultTemplateWatermark1 = ""
                   Insert(New String() {a, b}, target)
                   ' Each inserted page carries its file name (the footer step of the job).
                   Dim pages = PageTexts(target)
                   Assert.Equal(3, pages.Count)
                   Assert.Equal("Contract text", pages(0))
                   Assert.StartsWith("Annex one", pages(1))
                   Assert.Contains("annex1.pdf", pages(1))
                   Assert.StartsWith("Annex two", pages(2))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub InsertAtZeroPutsTheNewPagesFirst()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim target = MakePdf(dir, "report", "Report body")
                   Dim cover = MakePdf(dir, "cover", "Cover page")
                   objGlobalSettings.intInsertAt = 0
                   Insert(New String() {cover}, target)
                   objGlobalSettings.intInsertAt = 1
                   Dim pages = PageTexts(target)
                   Assert.Equal(2, pages.Count)
                   Assert.StartsWith("Cover page", pages(0))
                   Assert.Equal("Report body", pages(1))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub ATextFileIsConvertedAndInsertedAsAPage()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim target = MakePdf(dir, "minutes", "Meeting minutes")
                   Dim note = Path.Combine(dir, "note.txt")
                   File.WriteAllText(note, "Action items for next week")
                   Dim extra = MakePdf(dir, "agenda", "Agenda")
                   objGlobalSettings.intInsertAt = 1
                   Insert(New String() {note, extra}, target)
                   Dim pages = PageTexts(target)
                   Assert.True(pages.Count = 3, String.Join(" | ", pages) & vbLf & String.Join(vbLf, Dialogs))
                   Assert.Contains("Action items for next week", pages(1))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub CancellingTheTargetDialogChangesNothing()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim target = MakePdf(dir, "keep", "Keep me")
                   Dim before = File.ReadAllBytes(target)
                   Dim a = MakePdf(dir, "extra", "Extra")
                   Dim frm As New fMain
                   frm.Show()
                   CallOn(frm, "ListEmailsInLV", New Object() {New String() {a}})
                   AnswerFile = Nothing
                   CallOn(frm, "subAppendFilesToExistingPdf")
                   frm.Dispose()
                   Assert.Equal(before, File.ReadAllBytes(target))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsDialogStoresWhereThePagesGo()
        RunSta(Sub()
                   Dim f As New fSettings
                   f.Show()
                   f.optBefore.Checked = True
                   f.cmdOK.PerformClick()
                   f.Dispose()
                   Dim reread As New cSettings
                   reread.ReadSettings()
                   Assert.Equal(0, reread.intInsertAt)
                   objGlobalSettings.intInsertAt = 1
                   objGlobalSettings.WriteSettings()
               End Sub)
    End Sub
End Class
