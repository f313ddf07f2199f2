Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports FarPoint.Win.Spread

Public Module mExportToFile
    ''' <summary>
    ''' Converts strReportFilePath into the format given by intFormat through
    ''' fncConvertRTF2WordDocuments. When strOutputFilePath is empty, the user picks the target
    ''' with SaveFileDialog1. Otherwise the given path is used as it is.
    ''' </summary>
    Public Sub ExportToFile2(ByRef SaveFileDialog1 As System.Windows.Forms.SaveFileDialog, ByVal strReportFilePath As String,
              ByVal intFormat As typExportToFile, Optional ByVal strOutputFilePath As String = "")
10:
        On Error GoTo ErrorHandler
20:
        Dim strtemp As String = ""
30:
        Dim strextension As String = ""
40:
50:
        Dim strscriptFullPathFilename As String = ""
        'Objects needed for the range of ranges
60:
        Dim DT_timed As DataTable = Nothing
70:
        Dim Report_DR_Timed As DataRow = Nothing

80:
        ' An intFormat value that is not listed leaves strextension empty. nLen is then 0,
        ' Right(...,0) equals "", and nothing is appended.
        Select Case intFormat
            Case typExportToFile.wdFormatDocument
90:
                strextension = ".doc"
100:
            Case typExportToFile.wdFormatDocumentDefault
110:
                strextension = ".docx"
120:
            Case typExportToFile.wdFormatFilteredHTML
130:
                strextension = ".htm"
140:
            Case typExportToFile.wdFormatMHT
150:
                strextension = ".mht"
160:
            Case typExportToFile.wdFormatOpenDocumentText
170:
                strextension = ".odt"
180:
            Case typExportToFile.wdFormatPDF
190:
                strextension = ".pdf"
200:
            Case typExportToFile.wdFormatRTF
210:
                strextension = ".rtf"
220:
            Case typExportToFile.wdFormatXPS
230:
                strextension = ".xps"
240:
        End Select
250:
        Dim strOutputFilePath2 As String = ""

260:
        If strOutputFilePath = "" Then 'Fixed bug 2999
270:
            Select Case intFormat
                Case typExportToFile.wdFormatDocumentDefault
280:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "Word documents 2007-2016 (*.docx)|*.docx", strscriptFullPathFilename)
290:
                Case typExportToFile.wdFormatDocument
300:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "Word documents (*.doc)|*.doc", strscriptFullPathFilename)
310:
                Case typExportToFile.wdFormatFilteredHTML
320:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "HTML documents (*.htm, *.html)|*.htm;*.html", strscriptFullPathFilename)
330:
                Case typExportToFile.wdFormatMHT
340:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "Web Archive (*.mht)|*.mht", strscriptFullPathFilename)
350:
                Case typExportToFile.wdFormatPDF
360:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "Portable Document (*.pdf)|*.pdf", strscriptFullPathFilename)
370:
                Case typExportToFile.wdFormatXPS
380:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "XPS Document (*.xps)|*.xps", strscriptFullPathFilename)
390:
                Case typExportToFile.wdFormatOpenDocumentText
400:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "Open Document (*.odt)|*.odt", strscriptFullPathFilename)
410:
                Case typExportToFile.wdFormatRTF
420:
                    strOutputFilePath2 = SaveFileToDisk(SaveFileDialog1, "Rich Text (*.rtf)|*.rtf", strscriptFullPathFilename)
430:
            End Select
        Else
440:
            strOutputFilePath2 = strOutputFilePath
450:
        End If

        'Fixed bug 2996
        'Correct extension
460:
        Dim nLen As Integer = 0
470:
        nLen = Len(strextension)
480:
        ' Only the path is lowercased, and the extensions are lowercase literals, so
        ' "Report.PDF" already matches ".pdf". "C:\out\report" becomes "C:\out\report.pdf".
        ' For HTML only ".htm" is checked, so "page.html" becomes "page.html.htm".
        If Right(LCase$(strOutputFilePath2), nLen) <> strextension Then
490:
            strOutputFilePath2 = strOutputFilePath2 & strextension
500:
        End If
        ' End Bug 2996 fix #3
510:
520:
        Dim strReportStatus As String = fncConvertRTF2WordDocuments(strReportFilePath, strOutputFilePath2, intFormat, 0)
ExitCleanUp:
530:
        Exit Sub
ErrorHandler:
540:
        ' The error is reported here and the sub ends. The caller gets no status back.
        subGlobalErrorHandler(Err, Erl, "mExportToFile.ExportToFile2", "")
    End Sub

End Module
