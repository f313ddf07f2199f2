' Converts a PowerPoint presentation to PDF through a late-bound PowerPoint instance kept in
' objPowerPointApp. fncConvertPowerPointDocumentsToPDF first checks that the cached instance still
' responds, otherwise creating one with GetPowerPointObject. It then sets the PDF/A preference for
' that version, opens the source, saves it to the output path and closes it. ShutdownPowerPoint
' quits and releases the shared instance and is called from subEnd.
Imports System.IO
Imports System.Runtime.InteropServices

Public Module mPowerPointAutomation

    ''' <summary>
    ''' Shared across conversions so PowerPoint is started once; the conversion function sets it
    ''' back to Nothing when the instance no longer responds.
    ''' </summary>
    Public objPowerPointApp As Object = Nothing

    ''' <summary>
    ''' Quit closes PowerPoint before the COM reference is released and the field is cleared, so the
    ''' next conversion starts a fresh instance.
    ''' </summary>
    Public Sub ShutdownPowerPoint()
10:     On Error Resume Next
20:     If Not objPowerPointApp Is Nothing Then
30:         objPowerPointApp.Quit()
40:         ReleaseCOM(objPowerPointApp)
50:         objPowerPointApp = Nothing
60:     End If
70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Always starts a new instance, trying version-specific ProgIDs from newest to oldest and then
    ''' the version-independent one. Each failure is cleared so the next ProgID is tried, and
    ''' Nothing is returned when none can be created.
    ''' </summary>
    Public Function GetPowerPointObject() As Object
10:     Dim objPPApp
20:     On Error Resume Next
30:     objPPApp = CreateObject("PowerPoint.Application.17")
40:     Err.Clear()
50:     If (objPPApp Is Nothing) Then
60:         On Error Resume Next
70:         objPPApp = CreateObject("PowerPoint.Application.16")
80:         Err.Clear()
90:         If (objPPApp Is Nothing) Then
100:            On Error Resume Next
110:            objPPApp = CreateObject("PowerPoint.Application.15")
120:            Err.Clear()
130:            If (objPPApp Is Nothing) Then
140:                On Error Resume Next
150:                objPPApp = CreateObject("PowerPoint.Application.14")
160:                Err.Clear()
170:                If (objPPApp Is Nothing) Then
180:                    On Error Resume Next
190:                    objPPApp = CreateObject("PowerPoint.Application.12")
200:                    Err.Clear()
210:                    If (objPPApp Is Nothing) Then
220:                        On Error Resume Next
230:                        objPPApp = CreateObject("PowerPoint.Application")
240:                        Err.Clear()
250:                    End If
260:                End If
270:            End If
280:        End If
290:    End If

300:    Return objPPApp
    End Function

    ''' <summary>
    ''' Returns the path passed to SaveAs, or Nothing when PowerPoint is unavailable or the source
    ''' in strExcelDocPath does not exist. The major version is the text before the first dot of
    ''' Version, so "16.0" gives 16. That number keys the reads and writes of the PDF/A preference;
    ''' the previous value is kept in intPrevISO and written back before returning. The output path
    ''' goes through GetTruncatedFullFilePath before saving.
    ''' </summary>
    Public Function fncConvertPowerPointDocumentsToPDF(ByVal strExcelDocPath As String, _
                                   ByVal strOutputFile As String, _
                                   Optional ByVal blnShutdownApp As Boolean = True) As String
10:     Dim objPresentation = Nothing
20:     Dim objPresentations = Nothing
30:     Dim strTruncatedPath As String
40:     Dim strOfficeVersion As String
50:     Dim intExcelVersion As Integer
60:     Dim intPrevISO As Integer
70:     Dim intResponse As MsgBoxResult

80:     If Not (objPowerPointApp Is Nothing) Then
90:         On Error Resume Next
100:        objPowerPointApp.Visible = False
110:        If (Err.Number <> 0) Then
120:            objPowerPointApp = Nothing
130:            Err.Clear()
140:        End If
150:    End If

160:    On Error Resume Next
170:    If objPowerPointApp Is Nothing Then
180:        objPowerPointApp = GetPowerPointObject()
190:    End If
200:    If objPowerPointApp Is Nothing Then
210:        Err.Clear()
220:        Exit Function
230:    End If

240:    On Error GoTo ErrHandler
250:    strOfficeVersion = objPowerPointApp.Version
260:    intExcelVersion = Mid(strOfficeVersion, 1, InStr(strOfficeVersion, ".") - 1)
270:    If (My.Computer.FileSystem.FileExists(strExcelDocPath) = True) Then
280:        intPrevISO = GetLastISO19005Setting(intExcelVersion)
290:        If (objGlobalSettings.intPDFACompliant = 0) Then
300:            If (intPrevISO <> 0) Then
310:                Call SetLastISO19005Setting(intExcelVersion, 0)
320:            End If
330:        Else
340:            Call SetLastISO19005Setting(intExcelVersion, 1)
350:        End If

360:        On Error Resume Next
370:        objPresentations = objPowerPointApp.Presentations
380:        If Not (objPresentations Is Nothing) Then
390:            objPresentation = objPresentations.Open(strExcelDocPath, , , 0)
400:        End If
410:        Err.Clear()

420:        strTruncatedPath = strOutputFile
430:        strTruncatedPath = GetTruncatedFullFilePath(strTruncatedPath)

440:        If Not (objPresentation Is Nothing) Then
                ' Success is judged by the output file existing, not by Err. Error 4198 shows an
                ' install prompt, or a version message when the major version is not 12, and then
                ' stops. Error 9105 rebuilds strOutputFile from its folder and at most the first
                ' eight characters of its file name, then saves again, stopping if that name is
                ' empty. Any other error goes to ErrHandler only when no file was written;
                ' otherwise the loop ends.
                Do
450:                On Error Resume Next
460:                objPresentation.SaveAs(strTruncatedPath, 32)

480:                If (My.Computer.FileSystem.FileExists(strTruncatedPath) = False) Then
490:                    If Err.Number = 4198 Then
500:                        If intExcelVersion = 12 Then
510:                            intResponse = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbNewLine & _
                                                               "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbNewLine & vbNewLine & _
                                                               "Do you want to download it now from Microsoft website?", vbYesNo Or vbInformation, "PDF Converter for Windows")
520:                            If intResponse = vbYes Then
530:                                Call subExecute("http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en", "", "")
540:                            End If
550:                        Else
560:                            MsgBox("You need to have Microsoft PowerPoint 2007/2010 installed to support PDF/XPS format!", vbOKCancel Or vbInformation, "PDF Converter for Windows")
570:                        End If
580:                        Exit Do
                        ElseIf Err.Number = 9105 Then
590:                        Err.Clear()
610:                        'The file path is too long so let's truncate it
620:                        Dim strFolderPath As String = fncGetFolderPath(strOutputFile)
630:                        Dim strFilename As String = fncGetFileName(strOutputFile)
640:                        If (Len(strFilename) > 8) Then
650:                            strFilename = Left(strFilename, 8)
660:                        End If
670:                        If (strFilename <> vbNullString) Then
680:                            strOutputFile = fncClearEndSlash(strFolderPath) & "\" & strFilename
690:                        Else
700:                            Exit Do
710:                        End If
                        ElseIf Err.Number <> 0 Then
720:                        If My.Computer.FileSystem.FileExists(strTruncatedPath) = False Then
730:                            GoTo ErrHandler
740:                        Else
750:                            Err.Clear()
760:                            Exit Do
                            End If
                        End If
                    Else
770:                    Err.Clear()
780:                    Exit Do
                    End If
                Loop

790:            Err.Clear()
800:            On Error Resume Next
810:            objPresentation.Close()
820:            Call ReleaseCOM(objPresentation)
830:            objPresentation = Nothing
840:            Call ReleaseCOM(objPresentations)
850:            objPresentations = Nothing
860:        End If

870:        On Error Resume Next
880:        If (blnShutdownApp = True) Then
910:        End If
920:        Call SetLastISO19005Setting(intExcelVersion, intPrevISO)
930:        Return strTruncatedPath
940:    End If

950:    Exit Function

' After logging, Resume 870 continues at the shutdown check, so the previous PDF/A setting is
' still written back and strTruncatedPath is returned.
ErrHandler:
960:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.fncConvertPowerPointDocumentsToPDF")
970:    Err.Clear()
980:    Resume 870
    End Function
End Module
