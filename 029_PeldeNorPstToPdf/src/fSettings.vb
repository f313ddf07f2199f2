''' <summary>
''' Settings of PST to PDF Converter (cSettings, HKCU\Software\PeldeNor\PTPDFC\Settings): what
''' becomes of the attachments, output sub folders, page numbers and footer, the default
''' watermark, security and Bates templates, and how the PDF files of mail, appointments and
''' tasks are named (up to five fields joined by separators). intTab opens that tab.
''' </summary>
Public Class fSettings
    Inherits System.Windows.Forms.Form
    Public intTab As Integer = 0
    Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 330}
    Private WithEvents cmdOK As New Button With {.Text = "OK", .Size = New Size(100, 28), .Location = New Point(300, 340)}
    Private WithEvents cmdCancel As New Button With {.Text = "Cancel", .Size = New Size(100, 28), .Location = New Point(406, 340), .DialogResult = DialogResult.Cancel}
    ''' <summary>cSettings field name -> its control (CheckBox 0/1, ComboBox text or index, TextBox text).</summary>
    Private ReadOnly dicControls As New Dictionary(Of String, Control)
    Private Shared ReadOnly arrFields() As String = {"", "Subject", "ReceivedTime", "CurrentDateTime", "CurrentTime", "From", "SenderName", "SenderEmailAddress", "To"}
    Private Shared ReadOnly arrSeparators() As String = {"Under Score (_)", "Hypen (-)", "Full Stop (.)", "White Space ( )", "None"}

    Public Sub New()
        Me.Text = "Settings"
        Me.ClientSize = New Size(520, 380)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Dim page As New TabPage("PDF output")
        AddRow(page, 0, "Attachments:", "intAttachmentType", New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DataSource = Enumerable.Range(0, 9).Select(Function(i) [Enum].GetName(GetType(enPDFExportMode), i)).ToList()})
        AddRow(page, 1, "", "intOutputToSubFolder", New CheckBox With {.Text = "Save attachments into a sub folder beside the PDF"})
        AddRow(page, 2, "", "intOutputEmailPDFToSubFolder", New CheckBox With {.Text = "Save the email's PDF into that sub folder too"})
        AddRow(page, 3, "", "intEmailAtEnd", New CheckBox With {.Text = "Put the email after its attachments when merging"})
        AddRow(page, 4, "", "intAddPageNumbers", New CheckBox With {.Text = "Add page numbers"})
        AddRow(page, 5, "Footer:", "strFooterCaption", New TextBox)
        AddRow(page, 6, "Watermark:", "DefaultTemplateWatermark1", TemplateCombo(".wprofile"))
        AddRow(page, 7, "Security:", "DefaultTemplateSecurity1", TemplateCombo(".sprofile"))
        AddRow(page, 8, "Bates:", "DefaultTemplateBates", TemplateCombo(".bprofile"))
        AddRow(page, 9, "Date format:", "DateFormatToUse", New TextBox)
        tabs.TabPages.Add(page)
        For Each strKind As String In {"Mail", "Appointment", "Task"}
            page = New TabPage(strKind & " file names")
            For i As Integer = 1 To 5
                AddRow(page, i - 1, "Field " & i & ":", "strDefaultName" & strKind & i, New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DataSource = arrFields.ToList()})
            Next
            For i As Integer = 1 To 4
                AddRow(page, 4 + i, "Separator " & i & ":", "strDefaultNameSeparator" & strKind & If(i = 1, "", CStr(i)), New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DataSource = arrSeparators.ToList()})
            Next
            tabs.TabPages.Add(page)
        Next
        Me.Controls.AddRange(New Control() {tabs, cmdOK, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub AddRow(page As TabPage, intRow As Integer, strLabel As String, strField As String, ctl As Control)
        page.Controls.Add(New Label With {.Text = strLabel, .Location = New Point(10, 14 + intRow * 30), .AutoSize = True})
        ctl.Location = New Point(110, 10 + intRow * 30)
        ctl.Width = 380
        page.Controls.Add(ctl)
        dicControls(strField) = ctl
    End Sub

    ''' <summary>The template names (without extension) found in the templates folder, "" for none.</summary>
    Private Shared Function TemplateCombo(strExtension As String) As ComboBox
        Dim lst As New List(Of String) From {""}
        On Error Resume Next
        For Each strFile As String In IO.Directory.GetFiles(mSecurityWatermark.GetTemplatesFolder(), "*" & strExtension)
            lst.Add(IO.Path.GetFileNameWithoutExtension(strFile))
        Next
        Err.Clear()
        Return New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown, .DataSource = lst}
    End Function

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim objValue As Object
10:     On Error GoTo L0
20:     For Each kv In dicControls
30:         objValue = CallByName(objGlobalSettings, kv.Key, CallType.Get)
40:         If TypeOf kv.Value Is CheckBox Then
50:             CType(kv.Value, CheckBox).Checked = (CInt(objValue) <> 0)
60:         ElseIf kv.Key = "intAttachmentType" Then
70:             CType(kv.Value, ComboBox).SelectedIndex = Math.Max(0, Math.Min(8, CInt(objValue)))
80:         Else
90:             kv.Value.Text = CStr(objValue)
100:        End If
110:    Next
120:    If intTab >= 0 And intTab < tabs.TabCount Then tabs.SelectedIndex = intTab
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.Load")
    End Sub

    ''' <summary>Keeps the choices in cSettings, writes them to the registry and puts the attachment mode in force.</summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim objValue As Object
10:     On Error GoTo L0
20:     For Each kv In dicControls
30:         If TypeOf kv.Value Is CheckBox Then
40:             objValue = If(CType(kv.Value, CheckBox).Checked, 1, 0)
50:         ElseIf kv.Key = "intAttachmentType" Then
60:             objValue = CType(kv.Value, ComboBox).SelectedIndex
70:         Else
80:             objValue = kv.Value.Text
90:         End If
100:        CallByName(objGlobalSettings, kv.Key, CallType.Let, objValue)
110:    Next
120:    objGlobalSettings.WriteSettings()
130:    objGlobalSettings.ReadSettings()
140:    Me.DialogResult = DialogResult.OK
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdOK_Click")
    End Sub
End Class
