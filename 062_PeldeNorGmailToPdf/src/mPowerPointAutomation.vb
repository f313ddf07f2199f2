''' <summary>
''' PowerPoint automation: converting a presentation to PDF through PowerPoint (late bound), and
''' closing the instance this program started.
''' </summary>
Public Module mPowerPointAutomation

    Private objPowerPoint As Object = Nothing

    ''' <summary>
    ''' Opens pptFile read-only without a window and saves it as PDF (format 32). Returns the PDF
    ''' path, or Nothing when PowerPoint could not be started or the file not converted.
    ''' </summary>
    Public Function PowerPointAppToPdf(ByVal pptFile As String, ByVal PdfFile As String) As String
10:     On Error GoTo L0
20:     If objPowerPoint Is Nothing Then objPowerPoint = CreateObject("PowerPoint.Application")
30:     If objPowerPoint Is Nothing Then Return Nothing
40:     Dim objPresentation As Object = objPowerPoint.Presentations.Open(pptFile, True, False, False)
50:     objPresentation.SaveAs(PdfFile, 32)
60:     objPresentation.Close()
70:     objPresentation = Nothing
80:     If My.Computer.FileSystem.FileExists(PdfFile) Then Return PdfFile
90:     Return Nothing
L0:
100:    subGlobalErrorHandler(Err.Description & vbCrLf & "FileName = " & pptFile, Err.Number, Erl, "mPowerPointAutomation.PowerPointAppToPdf")
    End Function

    Public Sub ShutdownPowerPoint()
        On Error Resume Next
        If Not objPowerPoint Is Nothing Then
            objPowerPoint.Quit()
            ReleaseCOM(objPowerPoint, True)
            objPowerPoint = Nothing
        End If
        Err.Clear()
    End Sub

End Module
