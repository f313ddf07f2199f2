''' <summary>
''' Shared state and lookups of the PDF Converter (069 and 002 use them by name as mGlobal.*).
''' </summary>
Public Module mGlobal

    ''' <summary>
    ''' The settings every part of the converter reads. 069 reloads it at start; 002 reads it for the
    ''' watched-folder rules.
    ''' </summary>
    Public objGlobalSettings As New cSettings

    ''' <summary>
    ''' How the queued files are turned into PDFs: one per document, one merged PDF, a portfolio,
    ''' and what happens with files extracted from ZIP, MSG and EML containers.
    ''' </summary>
    Public Enum enPDFExportMode
        None = 0
        PerDocument
        OnePDF
        Portfolio
        SingleFiles
        IndividualPDF
        IndividuallyExportToPDF
        CombineToSinglePDF
        ExportToMultiplePDF
        ExportToSinglePDF
        ExportToSinglePortfolioPDF
        exportMultipleSeparatePDF
        exportMultipleMergedToOnePDF
        OnePDFPerFile
        OnePDFPerZIP
        MergeAll
        MergeExtractedPDF
        IgnoreExtractedPDF
        DoNotExtract
        eAttachmentsOnly
    End Enum

    ''' <summary>Check box values as the settings store them (-CInt(Checked)).</summary>
    Public Enum enCheckboxValues
        csUnchecked = 0
        csChecked = 1
    End Enum

    ''' <summary>
    ''' intMSGChoice values (frmSettings: 0 own PDFs, 1 one PDF, 2 portfolio, 3 ignore attachments):
    ''' with EMLHTML only the message body is converted.
    ''' </summary>
    Public Enum enMsgEmlOutputType
        EMLHTML = 3
    End Enum

    ''' <summary>
    ''' The folder of the watermark (.wprofile), security (.sprofile) and Bates (.bprofile)
    ''' templates: Documents\PeldeNor PDF Converter\Profiles\, made when missing.
    ''' </summary>
    Public Function GetTemplatesFolder() As String
        Dim TemplatesFolder As String = ""

10:     On Error GoTo L1

20:     TemplatesFolder = fNZ(My.Computer.FileSystem.SpecialDirectories.MyDocuments, VariantType.Char)
30:     If TemplatesFolder = "" Then
40:         Exit Function
50:     End If

60:     TemplatesFolder = fncClearEndSlash(TemplatesFolder) & "\PeldeNor PDF Converter\Profiles\"
70:     If Not My.Computer.FileSystem.DirectoryExists(TemplatesFolder) Then
80:         My.Computer.FileSystem.CreateDirectory(TemplatesFolder)
90:     End If

100:    Return TemplatesFolder

L1:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGlobal.GetTemplatesFolder")
    End Function

    ''' <summary>
    ''' The Word paper code (wdPaper…) of an index in frmSettings' cboPaperSize; the reverse of its
    ''' GetSelectedIndexFromPaperSize. The trailing empty item and anything unknown give A4 (7).
    ''' </summary>
    Public Function GetWordPaperSize(ByVal intIndex As Integer) As Integer
        Select Case intIndex
            Case 0 : Return 2   ' Letter
            Case 1 : Return 23  ' Tabloid
            Case 2 : Return 19  ' Ledger
            Case 3 : Return 4   ' Legal
            Case 4 : Return 5   ' Executive
            Case 5 : Return 6   ' A3
            Case 6 : Return 7   ' A4
            Case 7 : Return 9   ' A5
            Case 8 : Return 10  ' B4
            Case 9 : Return 11  ' B5
            Case 10 : Return 20 ' Note
            Case 11 : Return 1  ' 11x17
            Case Else : Return 7
        End Select
    End Function

End Module
