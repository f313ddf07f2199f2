Imports System.ComponentModel

''' <summary>
''' The conversion engine fProgress runs: each queued PDF is opened (asking for its password when
''' it has one) and written as PDF/A of the level chosen in frmPdfA.
''' </summary>
Public Module mPdfToPdfa

    ''' <summary>
    ''' Converts every file of objFilesCollection: one file goes to strDestinationPdfaFile, several
    ''' to DestinationFolder under their own names (never overwriting). Reports progress as
    ''' ControlWithText and stops when cancelled. The queue is emptied at the end.
    ''' </summary>
    Public Sub ProcessPdfToPdfa(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
10:     On Error GoTo L0
20:     Dim intCount As Integer = objFilesCollection.Count
30:     Dim intIndex As Integer = 0
40:     Dim intConverted As Integer = 0
50:     Dim strOutput As String

60:     For Each strFile As String In objFilesCollection
70:         If worker.CancellationPending Then
80:             e.Cancel = True
90:             Exit For
100:        End If
110:        intIndex = intIndex + 1
120:        worker.ReportProgress(intIndex, New ControlWithText("Converting " & fncGetFileName(strFile) & " (" & intIndex & " of " & intCount & ")", intCount, False))

130:        If intCount = 1 AndAlso strDestinationPdfaFile <> "" Then
140:            strOutput = strDestinationPdfaFile
150:        Else
160:            strOutput = GetFileNamePathWithoutOverwriting(fncClearEndSlash(DestinationFolder) & "\" & GetFileNameWithoutExtension(strFile) & CONST_PDF_EXTENSION)
170:        End If

180:        If ConvertPdfToPdfa(strFile, strOutput) Then intConverted = intConverted + 1
190:    Next
200:    e.Result = intConverted
210:    objFilesCollection.Clear()
220:    Exit Sub
L0:
230:    objFilesCollection.Clear()
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfToPdfa.ProcessPdfToPdfa")
    End Sub

    ''' <summary>
    ''' Writes strOutput as PDF/A of the stored level (PDF/A-2b when the level is None), images at
    ''' the stored resolution. False when the file cannot be opened or its password is not given.
    ''' </summary>
    Public Function ConvertPdfToPdfa(ByVal strSource As String, ByVal strOutput As String) As Boolean
10:     On Error GoTo L0
20:     Dim objDocument As GemBox.Pdf.PdfDocument = Nothing
30:     Dim strPassword As String = ""
40:     Dim eLevel As GemBox.Document.PdfConformanceLevel

50:     If Not TryPasswordProtectedPDF(objDocument, strSource, strPassword, True) Then Return False

60:     eLevel = GemBoxPdfConformanceLevel()
70:     If eLevel = GemBox.Document.PdfConformanceLevel.None Then eLevel = GemBox.Document.PdfConformanceLevel.PdfA2b

80:     objDocument.SaveAsPdfA(strOutput, CType(CInt(eLevel), GemBox.Pdf.PdfConformanceLevel), GemBoxPdfImageDpi())
90:     objDocument.Close()
100:    Return True
L0:
110:    If Not objDocument Is Nothing Then objDocument.Close()
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfToPdfa.ConvertPdfToPdfa")
130:    Return False
    End Function

End Module
