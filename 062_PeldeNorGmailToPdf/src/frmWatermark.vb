''' <summary>
''' Edits a watermark template of objGlobalSettings.Watermarks (text lines with font size, or an
''' image), with its strength, and stores the list (fSettings' New / Edit buttons).
''' </summary>
Public Class frmWatermark
    Inherits System.Windows.Forms.Form

    Public TemplateNameToEdit As String = ""
    Public blnSettingsMode As Boolean = False

    Friend WithEvents lblTemplateName As New Label With {.Text = "Template name:", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents tbTemplateName As New TextBox With {.Location = New Point(130, 12), .Width = 270}
    Friend WithEvents optText As New RadioButton With {.Text = "Text", .Location = New Point(12, 45), .AutoSize = True, .Checked = True}
    Friend WithEvents tbText As New TextBox With {.Location = New Point(130, 45), .Size = New Size(270, 60), .Multiline = True}
    Friend WithEvents lblFontSize As New Label With {.Text = "Font size:", .Location = New Point(30, 115), .AutoSize = True}
    Friend WithEvents nudFontSize As New NumericUpDown With {.Location = New Point(130, 112), .Width = 70, .Minimum = 6, .Maximum = 200, .Value = 48}
    Friend WithEvents optImage As New RadioButton With {.Text = "Image", .Location = New Point(12, 145), .AutoSize = True}
    Friend WithEvents tbImagePath As New TextBox With {.Location = New Point(130, 143), .Width = 230}
    Friend WithEvents cmdBrowse As New Button With {.Text = "...", .Location = New Point(365, 142), .Size = New Size(35, 23)}
    Friend WithEvents lblOpacity As New Label With {.Text = "Opacity (%):", .Location = New Point(12, 180), .AutoSize = True}
    Friend WithEvents nudOpacity As New NumericUpDown With {.Location = New Point(130, 177), .Width = 70, .Minimum = 1, .Maximum = 100, .Value = 30}
    Friend WithEvents lblWarning As New Label With {.Location = New Point(12, 210), .Size = New Size(390, 18), .ForeColor = Color.DarkRed}
    Friend WithEvents cmdSave As New Button With {.Text = "OK", .Location = New Point(230, 235), .Size = New Size(80, 28)}
    Friend WithEvents cmdExit As New Button With {.Text = "Cancel", .Location = New Point(320, 235), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}
    Friend WithEvents OFD As New OpenFileDialog With {.Filter = "Images|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}

    Public Sub New()
        Me.Text = "Watermark"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(415, 275)
        Me.CancelButton = cmdExit
        Me.Controls.AddRange(New Control() {lblTemplateName, tbTemplateName, optText, tbText, lblFontSize, nudFontSize, optImage, tbImagePath,
            cmdBrowse, lblOpacity, nudOpacity, lblWarning, cmdSave, cmdExit})
    End Sub

    Private Sub frmWatermark_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     tbTemplateName.Text = TemplateNameToEdit
30:     If TemplateNameToEdit <> "" AndAlso objGlobalSettings.Watermarks.dicList.ContainsKey(TemplateNameToEdit) Then
40:         Dim w As cWatermark = objGlobalSettings.Watermarks.dicList(TemplateNameToEdit)
50:         tbTemplateName.ReadOnly = True
60:         Me.Text = "Edit Watermark"
70:         optImage.Checked = (w.WatermarkType = enWatermarkType.Image)
80:         optText.Checked = Not optImage.Checked
90:         If w.watermarkText IsNot Nothing Then tbText.Text = String.Join(vbCrLf, w.watermarkText)
100:        tbImagePath.Text = w.WatermarkImagePath
110:        nudFontSize.Value = Math.Max(nudFontSize.Minimum, Math.Min(nudFontSize.Maximum, w.intFontSize))
120:        nudOpacity.Value = Math.Max(nudOpacity.Minimum, Math.Min(nudOpacity.Maximum, w.intOpacity))
        Else
140:        Me.Text = "New Watermark"
        End If
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWatermark.frmWatermark_Load")
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        If OFD.ShowDialog(Me) = DialogResult.OK Then
            tbImagePath.Text = OFD.FileName
            optImage.Checked = True
        End If
    End Sub

    ''' <summary>A template needs a name without | or &gt;, and the text or an existing image file.</summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     Dim w As New cWatermark
30:     w.TemplateName = Trim(tbTemplateName.Text)
40:     If w.TemplateName = "" Then
50:         lblWarning.Text = "Enter a template name to continue!"
60:         Exit Sub
        End If
70:     If InStr(w.TemplateName, "|") > 0 Or InStr(w.TemplateName, ">") > 0 Or InStr(tbText.Text, "|") > 0 Or InStr(tbText.Text, ">") > 0 Then
80:         lblWarning.Text = "The name and text cannot contain | or >."
90:         Exit Sub
        End If
100:    If optImage.Checked Then
110:        If Not My.Computer.FileSystem.FileExists(tbImagePath.Text) Then
120:            lblWarning.Text = "Choose an existing image file."
130:            Exit Sub
            End If
140:        w.WatermarkType = enWatermarkType.Image
150:        w.WatermarkImagePath = tbImagePath.Text
        Else
160:        If Trim(tbText.Text) = "" Then
170:            lblWarning.Text = "Enter the watermark text."
180:            Exit Sub
            End If
190:        w.WatermarkType = enWatermarkType.Text
200:        w.watermarkText = Split(Replace(tbText.Text, vbCr, ""), vbLf)
        End If
210:    w.intFontSize = CInt(nudFontSize.Value)
220:    w.intOpacity = CInt(nudOpacity.Value)
240:    objGlobalSettings.Watermarks.dicList(w.TemplateName) = w
250:    objGlobalSettings.SaveWatermarkTemplates()
260:    TemplateNameToEdit = w.TemplateName
270:    Me.DialogResult = DialogResult.OK
280:    Exit Sub
L0:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWatermark.cmdSave_Click")
    End Sub

End Class
