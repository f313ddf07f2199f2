''' <summary>
''' Drives Excel through late-bound COM to convert a workbook to the .xlsx format. One shared
''' instance, objExcelApp, is kept at module level. fncConvertExcelDocuments checks that this
''' instance still responds, and otherwise gets a fresh one from GetExcelObject. It then opens the
''' source, saves it as an open XML workbook, closes it and quits Excel. ShutdownExcel quits and
''' clears the shared instance for callers that finish their work outside a conversion.
''' </summary>
Module mExcelAutomation
    Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"
    ''' <summary>
    ''' Shared Excel instance. It stays Nothing until a conversion creates one, and goes back to
    ''' Nothing when ShutdownExcel runs or when setting Visible on it fails.
    ''' </summary>
    Public objExcelApp = Nothing
    Public Sub ShutdownExcel()
10:     On Error Resume Next
20:     If objExcelApp IsNot Nothing Then
30:         objExcelApp.Quit()
40:         objExcelApp = Nothing
        End If
60:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Tries version-specific ProgIDs from newest to oldest, then the version-independent one,
    ''' clearing each creation error, and returns Nothing if none succeeds. The local variable
    ''' shadows the module field, so the caller must assign the result itself.
    ''' </summary>
    Public Function GetExcelObject() As Object
10:     Dim objExcelApp As Object = Nothing
20:     On Error Resume Next
30:     objExcelApp = CreateObject("Excel.Application.17")
40:     Err.Clear()
50:     If objExcelApp Is Nothing Then
            ' Excel 2016
60:         On Error Resume Next
70:         objExcelApp = CreateObject("Excel.Application.16")
80:         Err.Clear()
90:         If objExcelApp Is Nothing Then
                'Excel 2013
100:            On Error Resume Next
110:            objExcelApp = CreateObject("Excel.Application.15")
120:            Err.Clear()
130:            If objExcelApp Is Nothing Then
                    'Excel 2010
140:                On Error Resume Next
150:                objExcelApp = CreateObject("Excel.Application.14")
160:                Err.Clear()
170:                If objExcelApp Is Nothing Then
                        'Excel 2007
180:                    On Error Resume Next
190:                    objExcelApp = CreateObject("Excel.Application.12")
200:                    Err.Clear()
210:                    If objExcelApp Is Nothing Then
220:                        On Error Resume Next
230:                        objExcelApp = CreateObject("Excel.Application")
240:                        Err.Clear()
                        End If
                    End If
                End If
            End If
        End If
300:    Return objExcelApp
    End Function


    ''' <summary>
    ''' Returns False only when no Excel instance can be obtained, and deletes the source file first
    ''' in that case. Every other path returns True, including a missing source or a logged save
    ''' error, so True does not prove the .xlsx was written.
    ''' </summary>
    Public Function fncConvertExcelDocuments(ByVal strSource As String, ByVal strDestination As String) As Boolean
10:     On Error GoTo Err_Handler
20:     Dim objBook As Object = Nothing
        Dim strBookExt As String
30:     Dim objBooks As Object = Nothing
110:    If objExcelApp IsNot Nothing Then
120:        On Error Resume Next
130:        objExcelApp.Visible = False
140:        If Err.Number <> 0 Then
150:            objExcelApp = Nothing
160:            Err.Clear()
            End If
        End If

190:    On Error Resume Next
200:    If objExcelApp Is Nothing Then
210:        objExcelApp = GetExcelObject()
        End If
230:    If objExcelApp Is Nothing Then
240:        My.Computer.FileSystem.DeleteFile(strSource)
250:        Return False
        End If


280:    strBookExt = ".xlsx"

        ' if exteinsion is xlsx then supply it otherwise append .xlsx
290:    On Error Resume Next
300:    If My.Computer.FileSystem.FileExists(strSource) Then
310:        On Error Resume Next
320:        objBooks = objExcelApp.Workbooks
330:        If objBooks IsNot Nothing Then
340:            objBook = objBooks.Open(strSource, True)
            End If
            ' Appends .xlsx unless the destination already ends in it, compared
            ' case-insensitively: C:\out\Report becomes C:\out\Report.xlsx, while Book.XLSX is
            ' kept as is.
            Dim strBookDest As String
360:        If LCase(mFileHandling.GetExtensionNameWithoutDotFromFileName(strDestination)) <> "xlsx" Then
370:            strBookDest = strDestination & strBookExt
            Else
390:            strBookDest = strDestination
            End If
410:        If objBook IsNot Nothing Then
' SaveAs format 51 is Excel's open XML workbook. Success is judged by whether the target file
' exists afterwards, not by the error number.
Retry_Save:
420:            On Error Resume Next
430:            objBook.SaveAs(strBookDest, 51)
440:            Err.Clear()
450:            If Not My.Computer.FileSystem.FileExists(strBookDest) Then
460:                Select Case Err.Number
                        ' Cuts the file name to its first eight characters and jumps back to
                        ' retry, so QuarterlySummary becomes Quarterl. An empty name leaves the
                        ' Select instead.
                        Case 9105
                            'Length of string greater than 255 characters
470:                        Err.Clear()
500:                        Dim strFolderPath As String = mFileHandling.fncGetFolderPath(strDestination)
510:                        Dim strFileName As String = mFileHandling.fncGetFileName(strDestination)
520:                        If Len(strFileName) > 8 Then
530:                            strFileName = Left(strFileName, 8)
                            End If
550:                        If strFileName <> "" Then
560:                            strDestination = fncClearEndSlash(strFolderPath) & "\" & strFileName
570:                            GoTo Retry_Save
                            Else
590:                            Exit Select
                            End If
                        Case 5
                            'The file already exists in the specified location, and cannot be overwritten
600:                        Err.Clear()
610:                        If Not My.Computer.FileSystem.FileExists(strBookDest) Then
620:                            strBookDest = ""
                            End If
                        ' Any other error with no file written goes to the global handler to be
                        ' logged.
                        Case Is <> 0
650:                        If Not My.Computer.FileSystem.FileExists(strBookDest) Then GoTo Err_Handler
680:                        Err.Clear()
690:                        Exit Select
                    End Select
700:                Err.Clear()
                End If
720:            Err.Clear()
730:            On Error Resume Next
740:            objBook.Saved = True
750:            objBook.Close(0)
760:            ReleaseCOM2(objBook, False)
770:            ReleaseCOM2(objBooks, False)
780:            objBooks = Nothing
            End If
' Reached both after a normal close and from the error handler, so Excel is quit and the source's
' temporary folder is removed on either path.
Err_Handler1:
800:        On Error Resume Next
810:        objExcelApp.Quit()
820:        ReleaseCOM2(objExcelApp, True)
830:        mExportToWordDocument.subDeleteTempFilesFolder(strSource)
        End If
850:    Return True

Err_Handler:
870:    subGlobalErrorHandler(Err, Erl, "MSOffice.fncConvertExcelDocuments", "")
880:    Err.Clear()
890:    Resume Err_Handler1
    End Function


End Module
