Public Module mExcelAutomation

    Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"
    ''' <summary>
    ''' This instance is shared by the whole module: fncConvertExcelDocuments reuses it if it
    ''' still responds and quits it when finished.
    ''' </summary>
    Public objExcelApp As Object = Nothing

    ''' <summary>
    ''' Does nothing when no instance is held. Errors from Quit, for example when Excel was
    ''' already closed, are ignored, and the reference is cleared either way.
    ''' </summary>
    Public Sub ShutdownExcel()
10:
        On Error Resume Next
20:
        If Not objExcelApp Is Nothing Then
30:
            objExcelApp.Quit()
40:
            objExcelApp = Nothing
50:
        End If
60:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Tries the versioned ProgIDs from newest to oldest: 17, 16, 15, 14, 12, then the
    ''' version-independent one. Under Resume Next a failed CreateObject leaves the variable
    ''' Nothing, and that starts the next attempt.
    ''' </summary>
    Public Function GetExcelObject() As Object
10:
        'This function will return the newest installed version of
        'excelapplication

20:
        On Error Resume Next
30:
        Dim objNewExcelApplication As Object = CreateObject("Excel.Application.17")
40:
        Err.Clear()
50:
        If objNewExcelApplication Is Nothing Then
60:
            On Error Resume Next
70:
            objNewExcelApplication = CreateObject("Excel.Application.16")
80:
            Err.Clear()
90:
            If objNewExcelApplication Is Nothing Then
100:
                On Error Resume Next
110:
                objNewExcelApplication = CreateObject("Excel.Application.15")
120:
                Err.Clear()
130:
                If objNewExcelApplication Is Nothing Then
140:
                    On Error Resume Next
150:
                    objNewExcelApplication = CreateObject("Excel.Application.14")
160:
                    Err.Clear()
170:
                    If objNewExcelApplication Is Nothing Then
180:
                        On Error Resume Next
190:
                        objNewExcelApplication = CreateObject("Excel.Application.12")
200:
                        Err.Clear()
210:
                        If objNewExcelApplication Is Nothing Then
220:
                            On Error Resume Next
230:
                            objNewExcelApplication = CreateObject("Excel.Application")
240:
                            Err.Clear()
250:
                        End If
260:
                    End If
270:
                End If
280:
            End If
290:
        End If
300:
        ' This is Nothing when no Excel could be started, so callers must check it.
        Return objNewExcelApplication
    End Function

    ''' <summary>
    ''' Opens strSource in Excel and saves it as an .xlsx file. It returns False only when no
    ''' Excel instance can be obtained, and in that case strSource is deleted first. Every other
    ''' path, including a missing source or a save that leaves no file, returns True.
    ''' </summary>
    Public Function fncConvertExcelDocuments(ByVal strSource As String,
                                             ByVal strDestination As String) As Boolean
10:
        'Bug 2004. intFormatofConvertedFile OBSOLATE
20:
        Dim objCSVExcelWorkbookInput As Object = Nothing
30:
        Dim objCSVExcelWorkbook As Object = Nothing
40:
50:
60:
        On Error GoTo ErrorHandler
70:
        'If a XLSX file is opened, this has to be saved as a "new file" (SaveAs)
        Dim strNewFileName As String
80:
        Dim isNewComDialog As Boolean = False
90:
        Dim blnReleaseComObjects As Boolean = True
100:
        Dim blnDoNotReleaseLastComObjects As Boolean = True

        'Close the objExcelApp that was opened earlier to write the latest data to the
        'file. This needs to be done to avoid locking.
110:
        If Not objExcelApp Is Nothing Then
120:
            On Error Resume Next
130:
            ' Setting Visible tests whether the held instance still answers. On an error the
            ' reference is dropped, so a new instance is created below.
            objExcelApp.Visible = False
140:
            If Err.Number <> 0 Then
150:
                objExcelApp = Nothing
160:
                Err.Clear()
170:
            End If
180:
        End If
190:
        On Error Resume Next
200:
        If objExcelApp Is Nothing Then
210:
            objExcelApp = GetExcelObject()
220:
        End If
230:
        If objExcelApp Is Nothing Then
240:
            My.Computer.FileSystem.DeleteFile(strSource)
250:
            Return False
260:
270:
        End If

280:
        Dim strExtension As String = ".xlsx"
290:
        On Error Resume Next
300:
        If My.Computer.FileSystem.FileExists(strSource) Then
310:
            On Error Resume Next
320:
            objCSVExcelWorkbook = objExcelApp.Workbooks
330:
            If Not objCSVExcelWorkbook Is Nothing Then
340:
                objCSVExcelWorkbookInput = objCSVExcelWorkbook.Open(strSource)
350:
            End If
360:
            ' The comparison is case-insensitive. For example, "report.csv" becomes
            ' "report.csv.xlsx", "report" becomes "report.xlsx", and "Report.XLSX" is kept as
            ' it is.
            If LCase(mFileHandling.GetExtensionNameWithoutDotFromFileName(strDestination)) <> "xlsx" Then
370:
                strNewFileName = strDestination & strExtension
380:
            Else
390:
                strNewFileName = strDestination
400:
            End If
410:
            If Not objCSVExcelWorkbookInput Is Nothing Then
                ' The body runs once and leaves through Exit Do. Only the Continue Do in the
                ' 9105 branch repeats the save.
                Do
420:
                    On Error Resume Next
430:
                    ' 51 is Excel's xlOpenXMLWorkbook format, which matches the .xlsx name
                    ' built above.
                    objCSVExcelWorkbookInput.SaveAs(strNewFileName, 51)
440:
                    Err.Clear()
450:
                    ' Whether the save worked is judged by the file existing, not by the call
                    ' returning.
                    If Not My.Computer.FileSystem.FileExists(strNewFileName) Then
460:
                        If Err.Number = 9105 Then
470:
                            Err.Clear()
480:
                            '1. Destination extension is empty or improper
                            '2. Destination string file name contains invalid code
                            '   this i.e. test #2.xlt
490:
                            'Example for 1:
                            ''C:\Users\Public\Desktop'
                            '    (i.e. no \ at extension)
                            'Desktop is added, so it becomes
                            '    C:\Users\Public\Desktop
                            '
                            'Example for 2:
                            'C:\Users\Public\Desktop\test #2.xlt
                            Dim strProperPath As String
                            Dim strProperFileName As String
500:
                            strProperPath = mFileHandling.fncGetFolderPath(strDestination)
510:
                            strProperFileName = mFileHandling.fncGetFileName(strDestination)
                            'If File Name has more than 8 characters, ie in the above example #2 will
                            'be dropped (after 8 chars), because it is not page #2 (header in VBA code)
                            'but would look as part of the report name, but shown as page #2 of excel.
520:
                            ' For example, a 12-character name keeps only its first 8
                            ' characters.
                            If Len(strProperFileName) > 8 Then
530:
                                strProperFileName = Left(strProperFileName, 8)
540:
                            End If
550:
                            ' With an empty name there is nothing to retry, so control falls
                            ' through to Exit Do.
                            If strProperFileName <> "" Then
560:
                                strDestination = fncClearEndSlash(strProperPath) & "\" & strProperFileName
570:
                                Continue Do
580:
                            End If
590:
                        ElseIf Err.Number = 5 Then
                            'Prevent the error: if the file exists
                            'and the only change is to add the extension, prevent the msg to be displayed
600:
                            Err.Clear()
610:
                            If Not My.Computer.FileSystem.FileExists(strNewFileName) Then
620:
                                strNewFileName = vbNullString
630:
                            End If
640:
                        ElseIf Err.Number <> 0 Then
650:
                            If Not My.Computer.FileSystem.FileExists(strNewFileName) Then
660:
                                GoTo ErrorHandler
670:
                            End If
680:
                            Err.Clear()
690:
                        End If
700:
                        Err.Clear()
710:
                    End If
                    Exit Do
                Loop
720:
                Err.Clear()
730:
                On Error Resume Next
740:
                ' Marking the workbook saved and passing 0 (SaveChanges False) keeps Close
                ' from prompting the user.
                objCSVExcelWorkbookInput.Saved = True
750:
                objCSVExcelWorkbookInput.Close(0)
760:
                ' The workbook and the Workbooks collection are released before the
                ' application quits.
                ReleaseCOM2(objCSVExcelWorkbookInput, False)
770:
                ReleaseCOM2(objCSVExcelWorkbook, False)
780:
                objCSVExcelWorkbook = Nothing
790:
            End If
' This is reached both after a normal run and from ErrorHandler, so Excel is quit every time,
' whether or not the file was written.
ExitCleanUp:
            'Bug 4290 >> just to be safe
800:
            On Error Resume Next
            'Close the Excel Application
810:
            objExcelApp.Quit()
820:
            ReleaseCOM2(objExcelApp, True)
            'bug #2804
            'Delete TimeSheets Folders from C:/Temp
830:
            ' This runs after the source workbook has been closed and Excel has quit.
            subDeleteTempFilesFolder(strSource)
840:
        End If
850:
        Return True
ErrorHandler:
870:
        ' The error is logged and cleanup still runs. After that the function returns True.
        subGlobalErrorHandler(Err, Erl, "MSOffice.fncConvertExcelDocuments", "")
880:
        Err.Clear()
890:
        Resume ExitCleanUp
    End Function

End Module
