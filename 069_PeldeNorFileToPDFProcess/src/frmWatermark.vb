Imports System.Xml
Imports PeldeNor.FileToPDFHelper

''' <summary>
''' Watermark of a job or of a named template: a text (lines, font, size, colour, opacity) or an
''' image (path, opacity). In settings mode (blnSettingsMode) the values are saved as
''' "&lt;name&gt;.wprofile" in the templates folder; otherwise the caller reads the controls after OK.
''' </summary>
Public Class frmWatermark

    Public TemplateNameToEdit As String = ""
    Public blnSettingsMode As Boolean = False
    ''' <summary>Colour index as GetFontColorObjectFromIndex reads it (0 black … 12 yellow).</summary>
    Public intFontColor As Integer = 0

    Private Sub frmWatermark_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     cboFonts.Items.AddRange(New Object() {"Helvetica", "Courier", "Times Roman"})
30:     cboSize.Items.AddRange(New Object() {"12", "18", "24", "36", "48", "60", "72"})
40:     For Each strOpacity As String In {"10", "20", "30", "40", "50", "60", "70", "80", "90", "100"}
50:         cboOpacity.Items.Add(strOpacity)
60:         cboOpacityImage.Items.Add(strOpacity)
70:     Next
80:     cboColor.Items.AddRange(New Object() {"Black", "Blue", "Cyan", "Dark Gray", "Gray", "Green", "Light Gray", "Magenta", "Orange", "Pink", "Red", "White", "Yellow"})
90:     cboFonts.Text = "Helvetica" : cboSize.Text = "48" : cboOpacity.Text = "40" : cboOpacityImage.Text = "40"
100:    cboColor.SelectedIndex = 4
110:    optText.Checked = True
120:    PanelTemplate.Visible = blnSettingsMode

130:    Dim strFile As String = fncClearEndSlash(mGlobal.GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".wprofile"
140:    If TemplateNameToEdit <> "" AndAlso My.Computer.FileSystem.FileExists(strFile) Then
150:        Dim objWatermark As mSettings.sPDFWatermark = LoadTemplateWatermark(strFile)
160:        tbTemplateName.Text = TemplateNameToEdit
170:        tbTemplateName.ReadOnly = True
180:        With objWatermark
190:            optImage.Checked = (.WatermarkType = mSettings.enWatermarkType.Image)
200:            optText.Checked = Not optImage.Checked
210:            tbImagePath.Text = .WatermarkImagePath
220:            If .watermarkText IsNot Nothing Then tbTexts.Text = Join(.watermarkText, vbNewLine)
230:            If .FontName <> "" Then cboFonts.Text = .FontName
240:            chkBold.Checked = .blnBold
250:            chkItalics.Checked = .blnItalics
260:            If .watermarkFontSize > 0 Then cboSize.Text = CStr(.watermarkFontSize)
270:            cboColor.SelectedIndex = Math.Max(0, Math.Min(12, .intFontColor))
280:            cboOpacity.Text = CStr(.watermarkFontOpacity)
290:            cboOpacityImage.Text = CStr(.watermarkFontOpacity)
300:        End With
310:    End If
320:    Exit Sub
L0:
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWatermark.Load")
    End Sub

    Private Sub cboColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColor.SelectedIndexChanged
        intFontColor = cboColor.SelectedIndex
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Images|*.jpg;*.jpeg;*.png;*.gif;*.bmp;*.tif;*.tiff|All files|*.*"
            If dlg.ShowDialog() = DialogResult.OK Then
                tbImagePath.Text = dlg.FileName
                optImage.Checked = True
            End If
        End Using
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     If Not IsNumeric(cboSize.Text) Or Not IsNumeric(cboOpacity.Text) Or Not IsNumeric(cboOpacityImage.Text) Then
30:         lblWarning.Text = "Size and opacity must be numbers!"
40:         Exit Sub
50:     End If
60:     If optImage.Checked And Not My.Computer.FileSystem.FileExists(tbImagePath.Text) Then
70:         lblWarning.Text = "Choose an existing image file!"
80:         Exit Sub
90:     End If
100:    If blnSettingsMode Then
110:        If Trim(tbTemplateName.Text) = "" Then
120:            lblWarning.Text = "Enter a template name to continue!"
130:            Exit Sub
140:        End If
150:        TemplateNameToEdit = Trim(tbTemplateName.Text)
160:        SaveWatermarkTemplate(fncClearEndSlash(mGlobal.GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".wprofile")
170:    End If
180:    Me.DialogResult = DialogResult.OK
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWatermark.cmdSave_Click")
    End Sub

    ''' <summary>Writes the template with the element names LoadTemplateWatermark reads.</summary>
    Private Sub SaveWatermarkTemplate(ByVal strFile As String)
        Dim docXML As New XmlDocument
        Dim elParent As XmlElement = docXML.CreateElement("WATERMARK")
        docXML.AppendChild(docXML.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        docXML.AppendChild(elParent)
        Dim arrValues As String(,) = {
            {"TYPE", CStr(CInt(If(optImage.Checked, mSettings.enWatermarkType.Image, mSettings.enWatermarkType.Text)))},
            {"IMAGE", tbImagePath.Text},
            {"CONTENT", Replace(tbTexts.Text, vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf)},
            {"FONT", cboFonts.Text},
            {"BOLD", CStr(chkBold.Checked)},
            {"ITALIC", CStr(chkItalics.Checked)},
            {"SIZE", cboSize.Text},
            {"COLOR", CStr(intFontColor)},
            {"OPACITY", If(optImage.Checked, cboOpacityImage.Text, cboOpacity.Text)}}
        For i As Integer = 0 To arrValues.GetUpperBound(0)
            Dim elChild As XmlElement = docXML.CreateElement(arrValues(i, 0))
            elChild.InnerText = arrValues(i, 1)
            elParent.AppendChild(elChild)
        Next
        If My.Computer.FileSystem.FileExists(strFile) Then My.Computer.FileSystem.DeleteFile(strFile)
        docXML.Save(strFile)
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
