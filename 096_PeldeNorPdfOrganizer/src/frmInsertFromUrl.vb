''' <summary>
''' Asks for a web page address and where to insert it, converts the page to a temporary PDF
''' (pdfTempFile) and closes with OK once the PDF is there.
''' </summary>
Public Class frmInsertFromUrl
    Inherits System.Windows.Forms.Form

    Public intTotalPdfPages As Integer = 0
    Public intCurrentPageNumber As Integer = 1
    Public pdfTempFile As String = ""

    Friend lblUrl As New Label With {.Text = "Web page address (URL):", .Location = New Point(12, 12), .AutoSize = True}
    Friend tbUrl As New TextBox With {.Location = New Point(12, 32), .Width = 420}
    Friend lblPageSize As New Label With {.Text = "Page size:", .Location = New Point(12, 65), .AutoSize = True}
    Friend cboPageSize As New ComboBox With {.Location = New Point(100, 62), .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend cboOrientation As New ComboBox With {.Location = New Point(230, 62), .Width = 110, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend grpPosition As New GroupBox With {.Text = "Insert at", .Location = New Point(12, 95), .Size = New Size(420, 80)}
    Public optFirstPage As New RadioButton With {.Text = "First page", .Location = New Point(10, 20), .AutoSize = True}
    Public optLastPage As New RadioButton With {.Text = "Last page", .Location = New Point(120, 20), .AutoSize = True}
    Public optCurrentPage As New RadioButton With {.Text = "Current page", .Location = New Point(230, 20), .AutoSize = True}
    Public optPageNumber As New RadioButton With {.Text = "Page number:", .Location = New Point(10, 48), .AutoSize = True}
    Public cboPages As New ComboBox With {.Location = New Point(120, 46), .Width = 80, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend lblWarning As New Label With {.Location = New Point(12, 182), .Size = New Size(420, 18), .ForeColor = Color.DarkRed}
    Friend WithEvents cmdInsert As New Button With {.Text = "Insert", .Location = New Point(272, 205), .Size = New Size(75, 26)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(357, 205), .Size = New Size(75, 26), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Insert Web Page"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(445, 242)
        Me.AcceptButton = cmdInsert
        Me.CancelButton = cmdCancel
        grpPosition.Controls.AddRange(New Control() {optFirstPage, optLastPage, optCurrentPage, optPageNumber, cboPages})
        Me.Controls.AddRange(New Control() {lblUrl, tbUrl, lblPageSize, cboPageSize, cboOrientation, grpPosition, lblWarning, cmdInsert, cmdCancel})
    End Sub

    ''' <summary>Fills the lists from the page count and the last choices (InsertPageFromUrl settings).</summary>
    Public Sub subIntializeSettings()
10:     On Error GoTo L0
20:     cboPageSize.Items.Clear()
30:     cboPageSize.Items.AddRange(New Object() {"A4", "Letter", "A3", "Legal", "Tabloid", "Statement", "B4", "B5", "A2"})
40:     cboOrientation.Items.Clear()
50:     cboOrientation.Items.AddRange(New Object() {"Portrait", "Landscape"})
60:     cboPages.Items.Clear()
70:     For intPage As Integer = 1 To Math.Max(1, intTotalPdfPages)
80:         cboPages.Items.Add(CStr(intPage))
        Next
90:     cboPages.SelectedIndex = Math.Max(0, Math.Min(intCurrentPageNumber - 1, cboPages.Items.Count - 1))
100:    mSettings.objUISettings.ReadUIInsertPageFromUrl()
110:    With mSettings.objUISettings
120:        cboPageSize.SelectedIndex = If(.InsertPageFromUrl_intPageSize >= 0 And .InsertPageFromUrl_intPageSize < cboPageSize.Items.Count, .InsertPageFromUrl_intPageSize, 0)
130:        cboOrientation.SelectedIndex = If(.InsertPageFromUrl_intPageOrientation = 1, 1, 0)
140:        Select Case .InsertPageFromUrl_InsertUrlPageAtPosition
                Case 1 : optLastPage.Checked = True
                Case 2 : optCurrentPage.Checked = True
                Case 3 : optPageNumber.Checked = True
                Case Else : optFirstPage.Checked = True
            End Select
        End With
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmInsertFromUrl.subIntializeSettings")
    End Sub

    ''' <summary>Converts the page; stays open with a message when the address is empty or the conversion fails.</summary>
    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click
10:     On Error GoTo L0
20:     Dim strUrl As String = Trim(tbUrl.Text)
30:     If strUrl = "" Then
40:         lblWarning.Text = "Enter the address of a web page."
50:         Exit Sub
        End If
60:     If InStr(strUrl, "://") = 0 And Not My.Computer.FileSystem.FileExists(strUrl) Then strUrl = "http://" & strUrl
70:     Me.Cursor = Cursors.WaitCursor
80:     Dim converter As New SelectPdf.HtmlToPdf()
90:     converter.Options.PdfPageSize = GetSelectPdfPageSizeFromComboBox(cboPageSize.SelectedIndex)
100:    converter.Options.PdfPageOrientation = If(cboOrientation.SelectedIndex = 1, SelectPdf.PdfPageOrientation.Landscape, SelectPdf.PdfPageOrientation.Portrait)
110:    converter.Options.WebPageWidth = mSettings.objUISettings.InsertPageFromUrl_intPageWidth
120:    Dim objDoc As SelectPdf.PdfDocument = converter.ConvertUrl(strUrl)
130:    pdfTempFile = fncClearEndSlash(mFileHandling.GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7) & ".pdf"
140:    objDoc.Save(pdfTempFile)
150:    objDoc.Close()
160:    Me.Cursor = Cursors.Default
170:    With mSettings.objUISettings
180:        .InsertPageFromUrl_intPageSize = cboPageSize.SelectedIndex
190:        .InsertPageFromUrl_intPageOrientation = cboOrientation.SelectedIndex
200:        .InsertPageFromUrl_InsertUrlPageAtPosition = If(optLastPage.Checked, 1, If(optCurrentPage.Checked, 2, If(optPageNumber.Checked, 3, 0)))
210:        .SaveUIInsertPagefromUrl()
        End With
220:    Me.DialogResult = DialogResult.OK
230:    Exit Sub
L0:
240:    Me.Cursor = Cursors.Default
250:    lblWarning.Text = "The page could not be converted: " & Err.Description
    End Sub

End Class
