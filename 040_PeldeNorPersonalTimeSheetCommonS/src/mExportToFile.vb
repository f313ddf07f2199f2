''' <summary>
''' Exports a report file to a chosen Word-compatible format. ExportToFile2 maps the format to a
''' file extension and asks the user for a target through a save dialog unless a path is supplied.
''' It then makes sure the target ends with that extension and hands source, target and format to
''' the RTF conversion routine.
''' </summary>
Module mExportToFile
    ''' <summary>
    ''' SaveFileDialog1 is only forwarded to SaveFileToDisk. A non-empty strOutputFilePath skips the
    ''' dialog entirely.
    ''' </summary>
    Public Sub ExportToFile2(ByRef SaveFileDialog1 As System.Windows.Forms.SaveFileDialog, ByVal strReportFilePath As String, ByVal intFormat As mExportToWordDocument.typExportToFile, Optional ByVal strOutputFilePath As String = "")
10:     On Error GoTo Err_Handler

30:     Dim strFileExtension As String = ""
50:     Dim strFileName As String = ""
80:     Select Case intFormat
            ' The extension drives the later case-insensitive check: Report becomes Report.pdf,
            ' while Report.PDF is kept. A format outside this list leaves the extension empty, so
            ' nothing is appended.
            Case mExportToWordDocument.typExportToFile.wdFormatDocument
90:             strFileExtension = ".doc"
            Case mExportToWordDocument.typExportToFile.wdFormatDocumentDefault
110:            strFileExtension = ".docx"
            Case mExportToWordDocument.typExportToFile.wdFormatFilteredHTML
130:            strFileExtension = ".htm"
            Case mExportToWordDocument.typExportToFile.wdFormatMHT
150:            strFileExtension = ".mht"
            Case mExportToWordDocument.typExportToFile.wdFormatOpenDocumentText
170:            strFileExtension = ".odt"
            Case mExportToWordDocument.typExportToFile.wdFormatPDF
190:            strFileExtension = ".pdf"
            Case mExportToWordDocument.typExportToFile.wdFormatRTF
210:            strFileExtension = ".rtf"
            Case mExportToWordDocument.typExportToFile.wdFormatXPS
230:            strFileExtension = ".xps"
        End Select
250:    Dim strTempName As String = ""
260:    If strOutputFilePath = "" Then
270:        Select Case intFormat
                ' Each format gets a matching filter for the save dialog. strFileName is still
                ' empty here, so no suggested name is passed.
                Case mExportToWordDocument.typExportToFile.wdFormatDocumentDefault
280:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "Word documents 2007-2016 (*.docx)|*.docx", strFileName)

                Case mExportToWordDocument.typExportToFile.wdFormatDocument
300:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "Word documents (*.doc)|*.doc", strFileName)

                Case mExportToWordDocument.typExportToFile.wdFormatFilteredHTML
320:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "HTML documents (*.htm, *.html)|*.htm;*.html", strFileName)
                Case mExportToWordDocument.typExportToFile.wdFormatMHT
340:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "Web Archive (*.mht)|*.mht", strFileName)
                Case mExportToWordDocument.typExportToFile.wdFormatPDF
360:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "Portable Document (*.pdf)|*.pdf", strFileName)
                Case mExportToWordDocument.typExportToFile.wdFormatXPS
380:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "XPS Document (*.xps)|*.xps", strFileName)
                Case mExportToWordDocument.typExportToFile.wdFormatOpenDocumentText
400:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "Open Document (*.odt)|*.odt", strFileName)
                Case mExportToWordDocument.typExportToFile.wdFormatRTF
420:                strTempName = mExportToWordDocument.SaveFileToDisk(SaveFileDialog1, "Rich Text (*.rtf)|*.rtf", strFileName)
                ' An unlisted format leaves strTempName empty. With an empty extension as well,
                ' the converter then receives an empty target path.
                Case Else
            End Select
        Else
440:        strTempName = strOutputFilePath
        End If
460:    Dim intExtensionLen As Integer = 0
470:    intExtensionLen = Len(strFileExtension)
480:    If Right(LCase(strTempName), intExtensionLen) <> strFileExtension Then
490:        strTempName = strTempName & strFileExtension
        End If

520:    mExportToWordDocument.fncConvertRTF2WordDocuments(strReportFilePath, strTempName, intFormat, 0)
530:    Exit Sub

' Failures are logged with the failing line number from Erl, and the sub ends without telling the
' caller whether the export happened.
Err_Handler:
540:    subGlobalErrorHandler(Err, Erl(), "mExportToFile.ExportToFile2", "")
    End Sub

End Module
