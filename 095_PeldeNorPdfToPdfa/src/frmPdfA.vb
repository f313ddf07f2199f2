''' <summary>
''' Lets the user pick one of eight PDF/A conformance levels (1a, 2a, 3a, 1b, 2b, 3b, 2u, 3u) and
''' shows a text summary of the chosen level. The choice is stored in
''' mGlobal.objGlobalSettings.intPdfConformanceLevel as an integer from 0 to 7. On load that integer
''' decides which option button is checked. Checking an option fires its CheckedChanged handler,
''' which copies the matching constant into tbSummary. Save turns the checked option back into the
''' integer, stores it, calls WriteSettings and returns OK, while Exit returns Cancel and changes
''' nothing.
''' </summary>
Public Class frmPdfA
    ''' <summary>
    ''' Summary for level 1a (integer 0), shown in tbSummary by opt1a_CheckedChanged. Every line
    ''' starts with vbCrLf followed by spaces and an apostrophe, so the box shows an empty first
    ''' line and then indented lines that each begin with that apostrophe. The a, b and u texts for
    ''' the same part share their first paragraph word for word, so a change to one part's wording
    ''' has to be made in each of its constants.
    ''' </summary>
    Private Const PDFA1a As String = _
        vbCrLf & "        '     PDF/A-1 is based on PDF version 1.4, which first appeared in 2001. All resources" & _
        vbCrLf & "        '     (images, graphics, typographic characters) must be embedded within the PDF/A" & _
        vbCrLf & "        '     document itself. A PDF/A file requires precise, platform-independent color data" & _
        vbCrLf & "        '     using ICC profiles, and XMP for the document metadata. Transparent elements," & _
        vbCrLf & "        '     some forms of compression (LZW, JPEG2000), PDF layers, and certain actions or" & _
        vbCrLf & "        '     JavaScript are forbidden. A PDF/A file must not be password-protected. PDF/A-1" & _
        vbCrLf & "        '     expressly supports embedded digital signatures and the use of hyperlinks." & _
        vbCrLf & "        '" & _
        vbCrLf & "        '     Level A (Accessible) meets all requirements for the standard, including the logical" & _
        vbCrLf & "        '     structure of the document and its correct reading order. Text must be extractable" & _
        vbCrLf & "        '     and the logical structure must match the natural reading order. Fonts used must" & _
        vbCrLf & "        '     meet stringent requirements. This PDF/A level can usually only be met by converting" & _
        vbCrLf & "        '     born-digital documents"

    ''' <summary>
    ''' Summary for level 2a (integer 1), shown by opt2a_CheckedChanged. Its first paragraph matches
    ''' PdfA2b and PdfA2u, and its Level A paragraph matches PDFA1a and PDFA3a.
    ''' </summary>
    Private Const PDFA2a As String = _
        vbCrLf & "        '     PDF/A-2 was published in 2011 as 'ISO 19005-2'. Based on PDF version 1.7, which" & _
        vbCrLf & "        '     has since been standardized as 'ISO 32000-1', it makes use of this version’s" & _
        vbCrLf & "        '     new features. This means PDF/A-2 allows JPEG2000 compression, transparent elements" & _
        vbCrLf & "        '     and PDF layers. PDF/A-2 also allows you to embed OpenType fonts and supports" & _
        vbCrLf & "        '     PAdES(PDF Advanced Electronic Signatures)-compliant digital signatures. One particularly" & _
        vbCrLf & "        '     important innovation is the 'container' function: PDF/A files can be embedded" & _
        vbCrLf & "        '     within a PDF/A-2 document." & _
        vbCrLf & "        '" & _
        vbCrLf & "        '     Level A (Accessible) meets all requirements for the standard, including the logical" & _
        vbCrLf & "        '     structure of the document and its correct reading order. Text must be extractable" & _
        vbCrLf & "        '     and the logical structure must match the natural reading order. Fonts used must" & _
        vbCrLf & "        '     meet stringent requirements. This PDF/A level can usually only be met by converting" & _
        vbCrLf & "        '     born-digital documents."

    ''' <summary>
    ''' Summary for level 3a (integer 2), shown by opt3a_CheckedChanged.
    ''' </summary>
    Private Const PDFA3a As String = _
        vbCrLf & "        '     PDF/A-3 has been available since October 2012. A PDF/A-3 document allows you" & _
        vbCrLf & "        '     to embed any file format desired – not just PDF/A documents. For example, a PDF/A-3" & _
        vbCrLf & "        '     file can contain the original file from which it was generated. The PDF/A standard" & _
        vbCrLf & "        '     does not regulate the suitability of these embedded files for archiving." & _
        vbCrLf & "        '" & _
        vbCrLf & "        '     Level A (Accessible) meets all requirements for the standard, including the logical" & _
        vbCrLf & "        '     structure of the document and its correct reading order. Text must be extractable" & _
        vbCrLf & "        '     and the logical structure must match the natural reading order. Fonts used must" & _
        vbCrLf & "        '     meet stringent requirements. This PDF/A level can usually only be met by converting" & _
        vbCrLf & "        '     born-digital documents."

    ''' <summary>
    ''' Summary for level 1b (integer 3), shown by opt1b_CheckedChanged. It has the same first
    ''' paragraph as PDFA1a, followed by the Level B paragraph.
    ''' </summary>
    Private Const PDFA1b As String = _
        vbCrLf & "        '     PDF/A-1 is based on PDF version 1.4, which first appeared in 2001. All resources" & _
        vbCrLf & "        '     (images, graphics, typographic characters) must be embedded within the PDF/A" & _
        vbCrLf & "        '     document itself. A PDF/A file requires precise, platform-independent color data" & _
        vbCrLf & "        '     using ICC profiles, and XMP for the document metadata. Transparent elements," & _
        vbCrLf & "        '     some forms of compression (LZW, JPEG2000), PDF layers, and certain actions or" & _
        vbCrLf & "        '     JavaScript are forbidden. A PDF/A file must not be password-protected. PDF/A-1" & _
        vbCrLf & "        '     expressly supports embedded digital signatures and the use of hyperlinks." & _
        vbCrLf & "        '" & _
        vbCrLf & "        '     Level B (Basic) guarantees that the content of the document can be unambiguously" & _
        vbCrLf & "        '     reproduced. Level B files are easier to create than Level A, but Level B does" & _
        vbCrLf & "        '     not guarantee 100% text extraction or searchability. It does not necessarily" & _
        vbCrLf & "        '     mean that the content can be reused without any problems. Scanned paper documents" & _
        vbCrLf & "        '     can usually be converted to PDF/A Conformance Level B without any extra work."

    ''' <summary>
    ''' Summary for level 2b (integer 4), shown by opt2b_CheckedChanged.
    ''' </summary>
    Private Const PdfA2b As String = _
        vbCrLf & "        '     PDF/A-2 was published in 2011 as 'ISO 19005-2'. Based on PDF version 1.7, which" & _
        vbCrLf & "        '     has since been standardized as 'ISO 32000-1', it makes use of this version’s" & _
        vbCrLf & "        '     new features. This means PDF/A-2 allows JPEG2000 compression, transparent elements" & _
        vbCrLf & "        '     and PDF layers. PDF/A-2 also allows you to embed OpenType fonts and supports" & _
        vbCrLf & "        '     PAdES(PDF Advanced Electronic Signatures)-compliant digital signatures. One particularly" & _
        vbCrLf & "        '     important innovation is the 'container' function: PDF/A files can be embedded" & _
        vbCrLf & "        '     within a PDF/A-2 document." & _
        vbCrLf & "        '" & _
        vbCrLf & "        '     Level B (Basic) guarantees that the content of the document can be unambiguously" & _
        vbCrLf & "        '     reproduced. Level B files are easier to create than Level A, but Level B does" & _
        vbCrLf & "        '     not guarantee 100% text extraction or searchability. It does not necessarily" & _
        vbCrLf & "        '     mean that the content can be reused without any problems. Scanned paper documents" & _
        vbCrLf & "        '     can usually be converted to PDF/A Conformance Level B without any extra work."

    ''' <summary>
    ''' Summary for level 3b (integer 5), shown by opt3b_CheckedChanged.
    ''' </summary>
    Private Const PdfA3b As String = _
        vbCrLf & "        '     PDF/A-3 has been available since October 2012. A PDF/A-3 document allows you" & _
        vbCrLf & "        '     to embed any file format desired – not just PDF/A documents. For example, a PDF/A-3" & _
        vbCrLf & "        '     file can contain the original file from which it was generated. The PDF/A standard" & _
        vbCrLf & "        '     does not regulate the suitability of these embedded files for archiving." & _
        vbCrLf & "        '" & _
        vbCrLf & "        '     Level B (Basic) guarantees that the content of the document can be unambiguously" & _
        vbCrLf & "        '     reproduced. Level B files are easier to create than Level A, but Level B does" & _
        vbCrLf & "        '     not guarantee 100% text extraction or searchability. It does not necessarily" & _
        vbCrLf & "        '     mean that the content can be reused without any problems. Scanned paper documents" & _
        vbCrLf & "        '     can usually be converted to PDF/A Conformance Level B without any extra work."

    ''' <summary>
    ''' Summary for level 2u (integer 6), shown by opt2u_CheckedChanged. The Level U paragraph is
    ''' shorter than the A and B ones, so this text and PdfA3u have fewer lines.
    ''' </summary>
    Private Const PdfA2u As String = _
        vbCrLf & "        '     PDF/A-2 was published in 2011 as 'ISO 19005-2'. Based on PDF version 1.7, which" & _
        vbCrLf & "        '     has since been standardized as 'ISO 32000-1', it makes use of this version’s" & _
        vbCrLf & "        '     new features. This means PDF/A-2 allows JPEG2000 compression, transparent elements" & _
        vbCrLf & "        '     and PDF layers. PDF/A-2 also allows you to embed OpenType fonts and supports" & _
        vbCrLf & "        '     PAdES(PDF Advanced Electronic Signatures)-compliant digital signatures. One particularly" & _
        vbCrLf & "        '     important innovation is the 'container' function: PDF/A files can be embedded" & _
        vbCrLf & "        '     within a PDF/A-2 document." & _
        vbCrLf & "        '" & _
        vbCrLf & "        '     Level U (Unicode) was introduced along with PDF/A-2. It expands Conformance Level" & _
        vbCrLf & "        '     B to specify that all text can be mapped to standard Unicode character codes."

    ''' <summary>
    ''' Summary for level 3u (integer 7), shown by opt3u_CheckedChanged.
    ''' </summary>
    Private Const PdfA3u As String = _
       vbCrLf & "        '     PDF/A-3 has been available since October 2012. A PDF/A-3 document allows you" & _
       vbCrLf & "        '     to embed any file format desired – not just PDF/A documents. For example, a PDF/A-3" & _
       vbCrLf & "        '     file can contain the original file from which it was generated. The PDF/A standard" & _
       vbCrLf & "        '     does not regulate the suitability of these embedded files for archiving." & _
       vbCrLf & "        '" & _
       vbCrLf & "        '     Level U (Unicode) was introduced along with PDF/A-2. It expands Conformance Level" & _
       vbCrLf & "        '     B to specify that all text can be mapped to standard Unicode character codes."

    ''' <summary>
    ''' Setting Checked here fires that option's CheckedChanged handler, so tbSummary is filled as a
    ''' side effect and needs no separate assignment.
    ''' </summary>
    Private Sub frmPdfA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The numbers must stay in step with the ones cmdSave_Click writes. For example, a stored
        ' 4 checks opt2b, and saving with opt2b still checked writes 4 back. A value outside 0 to
        ' 7 matches no Case, so this code checks no option and sets no summary text.
        Select Case mGlobal.objGlobalSettings.intPdfConformanceLevel
            Case 0
                opt1a.Checked = True
            Case 1
                opt2a.Checked = True
            Case 2
                opt3a.Checked = True
            Case 3
                opt1b.Checked = True
            Case 4
                opt2b.Checked = True
            Case 5
                opt3b.Checked = True
            Case 6
                opt2u.Checked = True
            Case 7
                opt3u.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Each of the eight handlers maps exactly one option to its constant. The handler runs on any
    ''' change of Checked and assigns the text without testing whether the option is now checked or
    ''' unchecked. The box therefore holds whatever the most recently run handler wrote.
    ''' </summary>
    Private Sub opt1a_CheckedChanged(sender As Object, e As EventArgs) Handles opt1a.CheckedChanged
        tbSummary.Text = PDFA1a
    End Sub

    Private Sub opt2a_CheckedChanged(sender As Object, e As EventArgs) Handles opt2a.CheckedChanged
        tbSummary.Text = PDFA2a
    End Sub

    Private Sub opt3a_CheckedChanged(sender As Object, e As EventArgs) Handles opt3a.CheckedChanged
        tbSummary.Text = PDFA3a
    End Sub

    Private Sub opt1b_CheckedChanged(sender As Object, e As EventArgs) Handles opt1b.CheckedChanged
        tbSummary.Text = PDFA1b
    End Sub

    Private Sub opt2b_CheckedChanged(sender As Object, e As EventArgs) Handles opt2b.CheckedChanged
        tbSummary.Text = PdfA2b
    End Sub

    Private Sub opt3b_CheckedChanged(sender As Object, e As EventArgs) Handles opt3b.CheckedChanged
        tbSummary.Text = PdfA3b
    End Sub

    Private Sub opt2u_CheckedChanged(sender As Object, e As EventArgs) Handles opt2u.CheckedChanged
        tbSummary.Text = PdfA2u
    End Sub

    Private Sub opt3u_CheckedChanged(sender As Object, e As EventArgs) Handles opt3u.CheckedChanged
        tbSummary.Text = PdfA3u
    End Sub

    ''' <summary>
    ''' Reads the checked option back into the same 0 to 7 numbering that frmPdfA_Load uses, stores
    ''' it, and closes the dialog with OK.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' Starts at 0 so that if no option is checked, for example after loading an out-of-range
        ' value, the save writes 0, which is level 1a.
        Dim intLevel As Integer = 0
        ' The ElseIf chain takes the first checked option in this order. Option buttons in one
        ' container allow only one checked at a time, so normally just one branch can match. When
        ' adding a level, give it the next unused number both here and in the Select Case in
        ' frmPdfA_Load.
        If opt1a.Checked Then
            intLevel = 0
        ElseIf opt2a.Checked Then
            intLevel = 1
        ElseIf opt3a.Checked Then
            intLevel = 2
        ElseIf opt1b.Checked Then
            intLevel = 3
        ElseIf opt2b.Checked Then
            intLevel = 4
        ElseIf opt3b.Checked Then
            intLevel = 5
        ElseIf opt2u.Checked Then
            intLevel = 6
        ElseIf opt3u.Checked Then
            intLevel = 7
        End If
        ' The value is stored in the shared settings object before WriteSettings is called, so
        ' WriteSettings sees the new level.
        mGlobal.objGlobalSettings.intPdfConformanceLevel = intLevel
        mGlobal.objGlobalSettings.WriteSettings()
        ' A caller that opened the form with ShowDialog reads OK here and knows the setting was
        ' saved. Hide, rather than Close, keeps this form instance alive so it can be shown again.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Leaves intPdfConformanceLevel untouched. Any option the user clicked before cancelling is
    ''' not saved, although the option buttons on this form instance keep their current state.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' Cancel tells a ShowDialog caller that nothing was stored. As in cmdSave_Click, the form
        ' is hidden rather than closed.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
End Class
