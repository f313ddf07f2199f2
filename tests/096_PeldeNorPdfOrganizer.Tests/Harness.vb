Imports System.IO
Imports System.Threading

''' <summary>
''' Runs a scenario on its own STA thread with the program's settings loaded (as Sub Main does),
''' pumps the form's messages while its workers run, and closes the modal dialogs the code shows
''' (error report, message box, password prompt), keeping their text so a test can fail on it.
''' </summary>
Public Module Harness

    Public ReadOnly Dialogs As New List(Of String)

    Public Function WorkDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "pdforg-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ' Mono's Windows Forms posts worker completions to the first UI thread, so every scenario
    ' runs on the same STA thread, one after another.
    Private ReadOnly queue As New System.Collections.Concurrent.BlockingCollection(Of Tuple(Of Action, ManualResetEventSlim, Exception()))
    Private uiThread As Thread

    Public Sub RunSta(ByVal action As Action)
        SyncLock queue
            If uiThread Is Nothing Then
                uiThread = New Thread(AddressOf UiLoop) With {.IsBackground = True}
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
            End If
        End SyncLock
        Dim done As New ManualResetEventSlim(False)
        Dim failure(0) As Exception
        queue.Add(Tuple.Create(action, done, failure))
        If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("scenario did not finish")
        If failure(0) IsNot Nothing Then Throw New Exception(failure(0).Message, failure(0))
    End Sub

    Private Sub UiLoop()
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 150}
        AddHandler closer.Tick, AddressOf CloseDialogs
        closer.Start()
        For Each item In queue.GetConsumingEnumerable()
            Dialogs.Clear()
            Try
                item.Item1.Invoke()
            Catch ex As Exception
                item.Item3(0) = ex
            End Try
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If TypeOf f Is frmMain Then f.Dispose()
            Next
            item.Item2.Set()
        Next
    End Sub

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmErrorReport Then
                Dialogs.Add("ERROR: " & DirectCast(f, frmErrorReport).txtReport.Text)
                f.Hide()
            ElseIf TypeOf f Is frmPassword Then
                Dialogs.Add("PASSWORD: " & DirectCast(f, frmPassword).lblEnterPassword.Text)
                f.DialogResult = DialogResult.Cancel
            ElseIf f.Modal AndAlso f.GetType().Name.Contains("MessageBox") Then
                ' Mono's message box draws its text; it is kept in a private field.
                Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dialogs.Add("MSG: " & If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Pumps messages until the condition holds (or the time is up).</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 90)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        For i As Integer = 1 To 10
            Application.DoEvents()
        Next
        If Not condition() Then Throw New TimeoutException("condition not met")
    End Sub

    ''' <summary>A form with the PDF opened as the Open PDF button does, thumbnails loaded.</summary>
    Public Function OpenInForm(ByVal pdf As String) As frmMain
        Dim frm As New frmMain
        frm.Show()
        Assert.True(frm.OpenPdfFile(pdf), "OpenPdfFile")
        WaitFor(Function() Not frm.BackgroundWorker1.IsBusy)
        Return frm
    End Function

    ''' <summary>A PDF of one page per text, made with the program's own blank-page writer and merger.</summary>
    Public Function MakePdf(ByVal dir As String, ByVal name As String, ParamArray texts As String()) As String
        Dim parts As New List(Of String)
        For Each t As String In texts
            Dim p As String = Path.Combine(dir, name & "_" & parts.Count & ".pdf")
            mPDF.CreateBlankPdf(p, t)
            parts.Add(p)
        Next
        Dim outFile As String = Path.Combine(dir, name & ".pdf")
        Assert.True(mPDFMerger.CombinePdfs(False, parts.ToArray(), parts.ToArray(), Nothing, outFile, False))
        Return outFile
    End Function

    ''' <summary>The text of each page (PdfPig), trimmed.</summary>
    Public Function PageTexts(ByVal pdf As String, Optional ByVal password As String = "") As List(Of String)
        Using d = UglyToad.PdfPig.PdfDocument.Open(pdf, New UglyToad.PdfPig.ParsingOptions With {.Password = password})
            Return d.GetPages().Select(Function(p) Text.RegularExpressions.Regex.Replace(p.Text, "\s+", " ").Trim()).ToList()
        End Using
    End Function

    Public Function PageRotations(ByVal pdf As String) As List(Of Integer)
        Using d = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Return d.GetPages().Select(Function(p) p.Rotation.Value).ToList()
        End Using
    End Function

    Public Sub NoErrors()
        Assert.True(Dialogs.Count = 0, String.Join(vbLf, Dialogs))
    End Sub
End Module

Public Module FormAccess
    ''' <summary>The form's open document (its private field originalPdfDoc).</summary>
    Public Function Doc(ByVal frm As frmMain) As GemBox.Pdf.PdfDocument
        Return CType(GetType(frmMain).GetField("originalPdfDoc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), GemBox.Pdf.PdfDocument)
    End Function
End Module
