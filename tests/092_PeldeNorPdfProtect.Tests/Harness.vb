Imports System.IO
Imports System.Threading
Imports System.Reflection

''' <summary>
''' Runs a scenario on one STA thread with the settings loaded as Sub Main loads them, pumps messages
''' while the job's worker runs, answers the options dialog (fSaveFilesAsPdf) as the test asks and
''' closes message boxes and error reports, keeping their text.
''' </summary>
Public Module Harness

    Public ReadOnly Dialogs As New List(Of String)
    ''' <summary>What the options dialog is set to when it opens (Nothing: cancel it).</summary>
    Public AnswerOptions As Action(Of fSaveFilesAsPdf)

    Private ReadOnly queue As New System.Collections.Concurrent.BlockingCollection(Of Tuple(Of Action, ManualResetEventSlim, Exception()))
    Private uiThread As Thread

    Public Function WorkDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "pdfprotect-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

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
        If Not done.Wait(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("scenario did not finish; open: " & String.Join(", ", OpenNames))
        If failure(0) IsNot Nothing Then Throw New Exception(failure(0).Message, failure(0))
    End Sub

    Private Sub UiLoop()
        PDFParameters.dicFiles = New Dictionary(Of String, PeldeNor.FileToPDFHelper.mMain.cFileInfo)
        subLoadSettings()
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
            item.Item2.Set()
        Next
    End Sub

    Private OpenNames As New List(Of String)

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        OpenNames = Application.OpenForms.Cast(Of Form)().Select(Function(x) x.GetType().Name & "/" & x.Text & "/" & x.Visible).ToList()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is fSaveFilesAsPdf AndAlso f.Visible AndAlso f.Tag Is Nothing Then
                f.Tag = "answered"
                If AnswerOptions Is Nothing Then
                    f.DialogResult = DialogResult.Cancel
                Else
                    AnswerOptions(DirectCast(f, fSaveFilesAsPdf))
                End If
            ElseIf f.GetType().Name = "frmErrorReport" AndAlso f.Visible Then
                Dialogs.Add("ERROR: " & CStr(Field(f, "txtReport").Text))
                f.Hide()
            ElseIf f.Modal AndAlso f.GetType().Name.Contains("MessageBox") Then
                Dim fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dialogs.Add("MSG: " & If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>A control or field of a form, by name (the designer's fields are Friend).</summary>
    Public Function Field(ByVal obj As Object, ByVal name As String) As Object
        Dim t As Type = obj.GetType()
        While t IsNot Nothing
            Dim f = t.GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            If f Is Nothing Then f = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            If f IsNot Nothing Then Return f.GetValue(obj)
            t = t.BaseType
        End While
        Throw New MissingFieldException(obj.GetType().Name, name)
    End Function

    ''' <summary>Calls a (private) handler or routine of the form, as its button would.</summary>
    Public Function CallOn(ByVal obj As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim m = obj.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Return m.Invoke(obj, args)
    End Function

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        If Not condition() Then Throw New TimeoutException("condition not met")
    End Sub

    ''' <summary>A one-page PDF with the given text (GemBox.Pdf stand-in).</summary>
    Public Function MakePdf(ByVal dir As String, ByVal name As String, ByVal text As String) As String
        Dim doc As New GemBox.Pdf.PdfDocument()
        Dim page = doc.Pages.Add()
        Dim ft As New GemBox.Pdf.Content.PdfFormattedText()
        ft.Append(text)
        page.Content.DrawText(ft, New GemBox.Pdf.Content.PdfPoint(100, 700))
        Dim p As String = Path.Combine(dir, name & ".pdf")
        doc.Save(p)
        Return p
    End Function

    ''' <summary>A profile written by frmSecurity (its controls set, its OK clicked); returns its name.</summary>
    Public Function MakeProfile(ByVal openPassword As String, ByVal permissionsPassword As String, ByVal allowPrinting As Boolean) As String
        Dim name As String = "test-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim frm As New frmSecurity With {.TemplateNameToEdit = name}
        frm.Show()
        CType(Field(frm, "chkRequireOpenPassword"), CheckBox).Checked = openPassword <> ""
        CType(Field(frm, "tbOpenPassword"), TextBox).Text = openPassword
        CType(Field(frm, "chkRestrictPDF"), CheckBox).Checked = permissionsPassword <> ""
        CType(Field(frm, "tbPermissionsPassword"), TextBox).Text = permissionsPassword
        CType(Field(frm, "chkAllowPrinting"), CheckBox).Checked = allowPrinting
        CType(Field(frm, "cmdSave"), Button).PerformClick()
        Assert.Equal(DialogResult.OK, frm.DialogResult)
        frm.Dispose()
        Return name
    End Function

    Public Function ProfileFile(ByVal name As String) As String
        Return Path.Combine(GetTemplatesFolder(), name & ".sprofile")
    End Function

    ''' <summary>The text of the PDF's pages (PdfPig), opened with the password.</summary>
    Public Function PdfText(ByVal pdf As String, Optional ByVal password As String = "") As String
        Using d = UglyToad.PdfPig.PdfDocument.Open(pdf, New UglyToad.PdfPig.ParsingOptions With {.Password = password})
            Return String.Join(" ", d.GetPages().Select(Function(p) p.Text))
        End Using
    End Function

    ''' <summary>The /P (permission bits) of the file's /Encrypt dictionary, or Nothing when not encrypted.</summary>
    Public Function PermissionBits(ByVal pdf As String) As Integer?
        Dim raw As String = Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(pdf))
        If Not raw.Contains("/Encrypt") Then Return Nothing
        Dim m = Text.RegularExpressions.Regex.Match(raw, "/P\s+(-?\d+)")
        Return If(m.Success, CInt(m.Groups(1).Value), CType(Nothing, Integer?))
    End Function

    Public Sub NoErrors()
        Assert.False(Dialogs.Any(Function(d) d.StartsWith("ERROR")), String.Join(vbLf, Dialogs))
    End Sub
End Module
