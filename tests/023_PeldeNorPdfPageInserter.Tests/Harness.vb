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
    ''' <summary>The file the next open-file dialog answers with (Nothing: cancel it).</summary>
    Public AnswerFile As String

    Private ReadOnly queue As New System.Collections.Concurrent.BlockingCollection(Of Tuple(Of Action, ManualResetEventSlim, Exception()))
    Private uiThread As Thread

    Public Function WorkDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "pdfinserter-tests", Guid.NewGuid().ToString("N"))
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
        If Not done.Wait(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("scenario did not finish; open: " & String.Join(", ", OpenNames))
        If failure(0) IsNot Nothing Then Throw New Exception(failure(0).Message, failure(0))
    End Sub

    Private Sub UiLoop()
        PDFParameters.dicFiles = New Dictionary(Of String, PeldeNor.FileToPDFHelper.mMain.cFileInfo)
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
            item.Item2.Set()
        Next
    End Sub

    Private OpenNames As New List(Of String)

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        OpenNames = Application.OpenForms.Cast(Of Form)().Select(Function(x) x.GetType().Name & "/" & x.Text & "/" & x.Visible).ToList()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "DialogForm" AndAlso f.Visible AndAlso f.Tag Is Nothing Then
                ' Mono's file dialog: its owner FileDialog takes the name as typed and Open clicked.
                f.Tag = "answered"
                Dim owner As Object = Field(f, "owner")
                If TypeOf owner Is FileDialog Then
                    Try
                        If AnswerFile Is Nothing Then
                            f.DialogResult = DialogResult.Cancel
                        Else
                            CType(Field(owner, "fileNameComboBox"), ComboBox).Text = AnswerFile
                            GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})
                        End If
                    Catch ex As Exception
                        Dialogs.Add("HARNESS: " & ex.ToString())
                        f.DialogResult = DialogResult.Cancel
                    End Try
                End If
            ElseIf f.GetType().Name = "frmPassword" AndAlso f.Visible Then
                Dialogs.Add("PASSWORD: " & CStr(Field(f, "lblEnterPassword").Text))
                f.DialogResult = DialogResult.Cancel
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

    ''' <summary>A one-page PDF with the given text and the given files attached (GemBox.Pdf stand-in).</summary>
    Public Function MakePdf(ByVal dir As String, ByVal name As String, ByVal text As String, Optional ByVal password As String = "") As String
        Dim doc As New GemBox.Pdf.PdfDocument()
        If password <> "" Then doc.SaveOptions.SetPasswordEncryption().DocumentOpenPassword = password
        Dim page = doc.Pages.Add()
        Dim ft As New GemBox.Pdf.Content.PdfFormattedText()
        ft.Append(text)
        page.Content.DrawText(ft, New GemBox.Pdf.Content.PdfPoint(100, 700))
        Dim p As String = Path.Combine(dir, name & ".pdf")
        doc.Save(p)
        Return p
    End Function

    ''' <summary>The text of the PDF's pages (PdfPig), opened with the password.</summary>
    Public Function PdfText(ByVal pdf As String, Optional ByVal password As String = "") As String
        Using d = UglyToad.PdfPig.PdfDocument.Open(pdf, New UglyToad.PdfPig.ParsingOptions With {.Password = password})
            Return String.Join(" ", d.GetPages().Select(Function(p) p.Text))
        End Using
    End Function

    ''' <summary>The text of each page (PdfPig), whitespace collapsed.</summary>
    Public Function PageTexts(ByVal pdf As String) As List(Of String)
        Using d = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Return d.GetPages().Select(Function(p) Text.RegularExpressions.Regex.Replace(p.Text, "\s+", " ").Trim()).ToList()
        End Using
    End Function

    Public Sub NoErrors()
        Assert.False(Dialogs.Any(Function(d) d.StartsWith("ERROR")), String.Join(vbLf, Dialogs))
    End Sub
End Module
