Imports System.Reflection
Imports Microsoft.Win32

Module mExcelAutomation
    ''' <summary>
    ''' Excel instance kept between conversions; ExcelAppToPdf reuses it and ShutdownExcel quits and
    ''' releases it.
    ''' </summary>
    Public objExcelApp As Object = Nothing

    ''' <summary>
    ''' Errors are ignored so the reference is still cleared when Quit fails, e.g. because Excel has
    ''' already closed.
    ''' </summary>
    Public Sub ShutdownExcel()

10:     On Error Resume Next

20:     If Not objExcelApp Is Nothing Then
30:         objExcelApp.Quit()

            'this closes xl
40:         ReleaseCOM(objExcelApp, True)
50:         objExcelApp = Nothing

        End If

70:     With Err
            .Clear()
        End With

    End Sub

    ''' <summary>
    ''' Tries version-specific ProgIDs from newest to oldest, then the version-independent one. Each
    ''' failed CreateObject leaves objExcel as Nothing and its error is cleared, so the result is
    ''' Nothing when none works.
    ''' </summary>
    Public Function GetExcelObject() As Object

20:     On Error Resume Next
        Dim objExcel As Object = CreateObject("Excel.Application.17")

40:     With Err
            .Clear()
        End With

50:     If objExcel Is Nothing Then
60:         On Error Resume Next
70:         objExcel = CreateObject("Excel.Application.16")

80:         With Err
                .Clear()
            End With


90:         If objExcel Is Nothing Then
100:            On Error Resume Next
110:            objExcel = CreateObject("Excel.Application.15")

120:            With Err
                    .Clear()
                End With

130:            If objExcel Is Nothing Then
140:                On Error Resume Next
150:                objExcel = CreateObject("Excel.Application.14")

160:                With Err
                        .Clear()
                    End With

170:                If objExcel Is Nothing Then
180:                    On Error Resume Next
190:                    objExcel = CreateObject("Excel.Application.12")

200:                    With Err
                            .Clear()
                        End With

210:                    If objExcel Is Nothing Then
220:                        On Error Resume Next
230:                        objExcel = CreateObject("Excel.Application")

240:                        With Err
                                .Clear()
                            End With

                        End If

                    End If

                End If

            End If

        End If

300:    GetExcelObject = objExcel
        Exit Function

    End Function

    ''' <summary>
    ''' A cached objExcelApp is probed by hiding it; if that raises, it is dropped and a new
    ''' instance is created, first by ProgID and then through the interop class. When neither works,
    ''' the source file is deleted and Nothing is returned.
    ''' </summary>
    Public Function ExcelAppToPdf(strExcelDocPath As String, strOutputFile As String) As String
10:     On Error GoTo HandleError

        Dim strNewFileName As String

        Dim objWorksheet As Object = Nothing
        Dim objPageSetup As Object = Nothing
        Dim objWorkbook As Object = Nothing
        Dim objWorkbooks As Object = Nothing

        ' Defaults for unknown settings: 9 is the A4 code and 1 is portrait, matching the mapping
        ' functions below.
        Dim intPaperSizeIndex As Integer = 9
        Dim intPaperOrientationIndex As Integer = 1

        '----------------------------------------------------------------------------
        'Define as Excel Worksheet Paper Size

160:    intPaperSizeIndex = GetExcelWorksheetPaperSize(objGlobalSettings.intPaperSize)

        '----------------------------------------------------------------------------
        'Define as Excel Worksheet Orientation

170:    Select Case objGlobalSettings.intPaperOrientation
            Case ePaperOrientation.Portrait
180:            intPaperOrientationIndex = 1
            Case ePaperOrientation.Landscape
200:            intPaperOrientationIndex = 2
        End Select

        '----------------------------------------------------------------------------
        'PDFoptions

        Dim blnPDFOpenAfter As Boolean = False
        ' Passed straight to ExportAsFixedFormat: document properties are embedded, print areas
        ' are respected and the PDF is not opened afterwards.
        Dim blnIncludeDocProperties As Boolean = True
        Dim blnIgnorePrintAreas As Boolean = False


320:    If Not objExcelApp Is Nothing Then
330:        On Error Resume Next
340:        objExcelApp.Visible = False


350:        If Err.Number Then
360:            objExcelApp = Nothing
370:            Err.Clear()
            End If
        End If

400:    On Error Resume Next

410:    If objExcelApp Is Nothing Then
420:        objExcelApp = GetExcelObject()
        End If

440:    If objExcelApp Is Nothing Then
450:        On Error Resume Next
460:        objExcelApp = New Microsoft.Office.Interop.Excel.Application

470:        If objExcelApp Is Nothing Then


490:            DeleteFileIOWithoutConfirmation(strExcelDocPath)

500:            With Err
                    .Clear()
                End With

510:            Exit Function

            End If

        End If

        Dim strExportExtension As String = ".pdf"

        ' Major version is the text before the first dot, e.g. "16.0" gives 16; only 12 is treated
        ' specially below. A version without a dot makes Mid raise, and under Resume Next the
        ' value stays 0.
        Dim intExcelVersion As Integer
        Dim strVersion As String

550:    On Error Resume Next

560:    strVersion = objExcelApp.version

570:    intExcelVersion = CInt(Mid$(strVersion, 1, InStr(strVersion, ".") - 1))

580:    If My.Computer.FileSystem.FileExists(strExcelDocPath) Then

670:        On Error Resume Next

680:        objWorkbooks = objExcelApp.Workbooks
690:        If Not objWorkbooks Is Nothing Then
700:            objWorkbook = objWorkbooks.Open(strExcelDocPath)
            End If

            ' Appends .pdf unless the name already ends with it in any letter case, e.g. "Report"
            ' becomes "Report.pdf" while "Report.PDF" is kept as is.
            Dim intPathLength As Integer = 0

730:        intPathLength = Len(strExportExtension)

740:        If Right(LCase(strOutputFile), intPathLength) <> strExportExtension Then
750:            strNewFileName = strOutputFile & strExportExtension
            Else
770:            strNewFileName = strOutputFile
            End If

790:        With Err
                .Clear()
            End With

800:        On Error Resume Next

810:        If Not objWorkbook Is Nothing Then

820:            strNewFileName = GetTruncatedFullFilePath(strNewFileName)
830:            strNewFileName = GetFileNamePathAfterOverwritePolicy(strNewFileName)

                ' Every sheet gets zero margins, centring, headings, gridlines and a fit of one
                ' page wide with free height. Zoom must be False or Excel ignores the FitToPages
                ' values. Orientation and paper size are overwritten only when
                ' intOverwritePageSetup is nonzero.
                Dim objQueryWorksheet As Object = Nothing

850:            objWorksheet = objWorkbook.Worksheets
860:            For Each objQueryWorksheet In objWorksheet
870:                objPageSetup = objQueryWorksheet.PageSetup
880:                With objPageSetup
890:                    .LeftMargin = objExcelApp.InchesToPoints(0)
900:                    .RightMargin = objExcelApp.InchesToPoints(0)
910:                    .TopMargin = objExcelApp.InchesToPoints(0)
920:                    .BottomMargin = objExcelApp.InchesToPoints(0)
930:                    .HeaderMargin = objExcelApp.InchesToPoints(0)
940:                    .FooterMargin = objExcelApp.InchesToPoints(0)
950:                    If objGlobalSettings.intOverwritePageSetup Then
960:                        .Orientation = intPaperOrientationIndex
970:                        .PaperSize = intPaperSizeIndex
                        End If
990:                    .CenterHorizontally = 1
1000:                   .CenterVertically = 1
1010:                   .PrintHeadings = 1
1020:                   .PrintGridlines = 1

1030:                   .Zoom = False
1040:                   .FitToPagesWide = 1
1050:                   .FitToPagesTall = False

                    End With
                    ' A property that a sheet rejects only skips that setting; the error is
                    ' cleared so the remaining sheets still get their setup.
                    With Err
                        .Clear()
                    End With
1070:               ReleaseCOM(objPageSetup, True)
1080:               objPageSetup = Nothing
1090:               ReleaseCOM(objQueryWorksheet, True)
1100:               objQueryWorksheet = Nothing
                Next

1120:           ReleaseCOM(objWorksheet, True)
1130:           objWorksheet = Nothing

1140:           With Err
                    .Clear()
                End With

' If the export call raises, SaveAs is tried as a fallback with the same target name.
TryXLPDFagain:

1150:           On Error Resume Next

1160:           objWorkbook.ExportAsFixedFormat(
               0, strNewFileName, 0, blnIncludeDocProperties, blnIgnorePrintAreas, Missing.Value, Missing.Value, blnPDFOpenAfter)

1170:           If Err.Number Then
1180:               With Err
                        .Clear()
                    End With
1190:               On Error Resume Next
1200:               objWorkbook.SaveAs(strNewFileName, 17)
                End If

1220:           With Err
                    ' Whether the output file exists decides success, not whether either call
                    ' raised.
                    .Clear()
                End With

1230:           If Not My.Computer.FileSystem.FileExists(strNewFileName) Then

1240:               If Err.Number = 4198 And (strExportExtension = ".pdf" Or strExportExtension = ".xps") Then

1250:                   If intExcelVersion = 12 Then
                            ' Excel 12 needs a separate add-in for PDF/XPS, so only that version
                            ' is offered the download.
                            Dim objResult As MsgBoxResult = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbCrLf & _
                       "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbCrLf & vbCrLf & _
                       "Do you want to download it now from Microsoft website?", vbInformation + vbYesNo, "PeldeNor PDF Organizer")
1270:                       If objResult = MsgBoxResult.Yes Then
1280:                           ExecuteShell("http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en", "")
                            End If
                        Else
1310:                       MsgBox("You need to have Microsoft Excel installed to support PDF/XPS format!", vbInformation + vbOKCancel, "PeldeNor PDF Organizer")
                        End If

                    ElseIf Err.Number = 9105 Then


1340:                   With Err
                            .Clear()
                        End With
                        Dim strFolderPath As String
                        ' The shorter name keeps the folder and at most 8 characters of the name,
                        ' e.g. "QuarterlyReport" becomes "Quarterl".
                        Dim strFileName As String = ""

1370:                   strFolderPath = fncGetFolderPath(strOutputFile)
1380:                   strFileName = fncGetFileName(strOutputFile)

                        'lets try a shorter filename, as our normal one has failed
1390:                   If Len(strFileName) > 8 Then
1400:                       strFileName = Left(strFileName, 8)
                        End If

1420:                   If strFileName <> "" Then
1430:                       strOutputFile = fncClearEndSlash(strFolderPath) & "\" & strFileName
1440:                       GoTo TryXLPDFagain
                        End If


                    ElseIf Err.Number = 5 Then
1470:                   With Err
                            ' Error 5 with no output file returns an empty path to the caller.
                            .Clear()
                        End With

1480:                   If Not My.Computer.FileSystem.FileExists(strNewFileName) Then
1490:                       strNewFileName = ""
                        End If

                    ElseIf Err.Number Then

1520:                   If Not My.Computer.FileSystem.FileExists(strNewFileName) Then
1530:                       GoTo HandleError
                        Else
1550:                       With Err
                                ' Other errors are reported only when no file was written; an
                                ' existing file counts as success.
                                .Clear()
                            End With
                        End If

                    End If

1570:               With Err
                        .Clear()
                    End With

                End If

1590:           With Err
                    ' Marking the workbook as saved and closing it with 0 discards the page setup
                    ' changes, so the source workbook stays unmodified and no save prompt appears.
                    .Clear()
                End With
1600:           On Error Resume Next

1610:           objWorkbook.Saved = True


1620:           objWorkbook.Close(0)
1630:           ReleaseCOM(objWorkbook, True)
1640:           objWorkbook = Nothing

1650:           ReleaseCOM(objWorkbooks, True)
1660:           objWorkbooks = Nothing

            End If

' Reached through Resume after an error report as well, so temp files are removed on failure too.
ExitHere:
1690:       subDeleteTempFilesFolder(strExcelDocPath)

1700:       ExcelAppToPdf = strNewFileName
        End If
1720:   Exit Function

HandleError:
1730:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.ExcelAppToPdf")

1740:   With Err
            .Clear()
        End With

1750:   Resume ExitHere

    End Function


    ''' <summary>
    ''' Reads the per-user Office PDF/A flag under the version in intOutlookVersion, e.g. 16 gives
    ''' Office\16.0\Common\FixedFormat. After an error is reported the function returns 0.
    ''' </summary>
    Public Function GetLastISO19005Setting() As Integer
10:     On Error GoTo HandleError

        Dim intRetVal As Integer

        Dim xOffice As String = intOutlookVersion & ".0"
        Dim xKey As String

40:     xKey = "Software\Microsoft\Office\" & xOffice & "\Common\FixedFormat"
50:     intRetVal = fNZ(ReadFromRegistry(RegistryHive.CurrentUser, xKey, "LastISO19005-1", ""), VariantType.Integer)

60:     Return intRetVal

HandleError:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetLastISO19005Setting")

    End Function

    ''' <summary>
    ''' Writes the value the getter reads, under HKCU, so only the current user's Office export
    ''' setting changes.
    ''' </summary>
    Public Sub SetLastISO19005Setting(intValue As Integer)
10:     On Error GoTo HandleError

        Dim xOffice As String = intOutlookVersion & ".0"
        Dim xKey As String

40:     xKey = "Software\Microsoft\Office\" & xOffice & "\Common\FixedFormat"

50:     WriteToRegistry(RegistryHive.CurrentUser, xKey, "LastISO19005-1", intValue)

60:     Exit Sub
HandleError:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SetLastISO19005Setting")

    End Sub


    ''' <summary>
    ''' Same mapping ExcelAppToPdf applies inline; any value other than portrait or landscape gives
    ''' 1.
    ''' </summary>
    Public Function GetExcelWorksheetOrientation(intPaperOrientation As Integer) As Integer
        On Error GoTo HandleError

        Dim intExcelOrientation As Integer = 1
        Select Case intPaperOrientation
            Case ePaperOrientation.Portrait
                intExcelOrientation = 1
            Case ePaperOrientation.Landscape
                intExcelOrientation = 2
        End Select

        GetExcelWorksheetOrientation = intExcelOrientation

        Exit Function

HandleError:
1210:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOfficeExcel.GetExcelWorksheetOrientation")

    End Function


    ''' <summary>
    ''' Maps ePaperSize to Excel paper codes; unknown values fall back to 9, the same code as A4.
    ''' </summary>
    Public Function GetExcelWorksheetPaperSize(intPageSize As Integer) As Integer
        On Error GoTo HandleError

        Dim intExcelPaperSize As Integer = 9
        Select Case intPageSize
            Case ePaperSize.Letter
                intExcelPaperSize = 1
            Case ePaperSize.Legal
                intExcelPaperSize = 5
            Case ePaperSize.A3
                intExcelPaperSize = 8
            Case ePaperSize.A4
                intExcelPaperSize = 9
            Case ePaperSize.A5
                intExcelPaperSize = 11
            Case ePaperSize.B4
                intExcelPaperSize = 12
            Case ePaperSize.B5
                intExcelPaperSize = 13
            Case ePaperSize.Tabloid
                intExcelPaperSize = 17
            Case Else
                intExcelPaperSize = 9
        End Select

        GetExcelWorksheetPaperSize = intExcelPaperSize

        Exit Function

HandleError:
1210:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOfficeExcel.GetExcelWorksheetPaperSize")

    End Function

End Module
