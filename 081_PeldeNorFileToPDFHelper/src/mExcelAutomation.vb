Public Module mExcelAutomation
    ''' <summary>
    ''' Shared across calls so one Excel instance serves many conversions. It is quit only in
    ''' ShutdownExcel, which also clears this field.
    ''' </summary>
    Public objExcelApp As Object = Nothing

#Region "Public method, fncConvertExcelFile"


    ''' <summary>
    ''' Errors are ignored so this can run when Excel has already exited or was never started. The
    ''' field ends as Nothing either way.
    ''' </summary>
    Public Sub ShutdownExcel()
10:     On Error Resume Next

20:     If Not objExcelApp Is Nothing Then

30:         objExcelApp.Quit()

40:         mOutlookCode.ReleaseCOM(objExcelApp, True)
50:         objExcelApp = Nothing
60:     End If

70:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Tries version-specific ProgIDs from newest down, then the version-independent one. Each
    ''' failed CreateObject is cleared so the next one is tried. Returns Nothing if none can be
    ''' created.
    ''' </summary>
    Public Function GetExcelObject() As Object


10:     Dim objExcelReturn As Object
20:     On Error Resume Next

30:     objExcelReturn = CreateObject("Excel.Application.17")
40:     Err.Clear()


        'Excel 2016
50:     If objExcelReturn Is Nothing Then
60:         On Error Resume Next
70:         objExcelReturn = CreateObject("Excel.Application.16")
80:         Err.Clear()


            'Excel 2013
90:         If objExcelReturn Is Nothing Then
100:            On Error Resume Next
110:            objExcelReturn = CreateObject("Excel.Application.15")
120:            Err.Clear()


                'Excel 2010
130:            If objExcelReturn Is Nothing Then
140:                On Error Resume Next
150:                objExcelReturn = CreateObject("Excel.Application.14")
160:                Err.Clear()


                    'Excel 2007
170:                If objExcelReturn Is Nothing Then
180:                    On Error Resume Next
190:                    objExcelReturn = CreateObject("Excel.Application.12")
200:                    Err.Clear()


210:                    If objExcelReturn Is Nothing Then
220:                        On Error Resume Next
230:                        objExcelReturn = CreateObject("Excel.Application")
240:                        Err.Clear()


250:                    End If
260:                End If
270:            End If
280:        End If
290:    End If


        'Push it back to the application
300:    Return objExcelReturn
    End Function

    ''' <summary>
    ''' Converts one workbook to PDF and returns the path it wrote to, which may be a truncated form
    ''' of strOutputFile. Returns Nothing when Excel cannot be started or the source file does not
    ''' exist. Both of those exits happen before the PDF/A setting is touched, so nothing needs
    ''' restoring. Every worksheet gets zero margins, the requested paper and orientation, and is
    ''' fitted to one page wide and one page tall. Zoom must be False for the FitToPages values to
    ''' apply. Only the Worksheets collection is changed, so chart sheets keep their own setup. The
    ''' major version is read from text such as "16.0", giving 16. It is used for the PDF/A calls
    ''' and for the 2007 add-in prompt.
    ''' </summary>
    Function fncConvertExcelDocumentsToPDF(ByVal strExcelDocPath As String, ByVal strOutputFile As String,
                                     Optional ByVal blnShutdownWord As Boolean = True, Optional ByVal intPaperSize As Integer = -2,
                                     Optional ByVal intPaperOrientation As Integer = -2, Optional ByVal intPDFOptimizedFor As Integer = -2) As String

        ' Type argument of ExportAsFixedFormat; 0 selects PDF.
        Const wdExportFormatPDF As Integer = 0
        ' File format code handed to SaveAs, used only when ExportAsFixedFormat raises an error.
        Const wdFormatPDF As Integer = 17


        'Declarations
10:     Dim objExcelDoc As Object = Nothing
20:     Dim objExcelDocs As Object = Nothing
30:     Dim objExcelWorksheetSheets As Object = Nothing
40:     Dim objExcelWorksheetPageSetup As Object = Nothing

50:     Dim intVersionNumer As Integer
60:     Dim result As MsgBoxResult
70:     Dim strVersoinNum As String
80:     Dim strOutputReturn As String
100:    Dim intCurrentISO As Integer = 0

120:    Dim blnBitmapMissingFonts As Boolean = False
130:    Dim blnUseISO19005 As Boolean = True
140:    Dim blnIncludeDocProp As Boolean = False

        'Make sure to release any lingering objects
        'Release the Excel application object if not already
150:    If Not objExcelApp Is Nothing Then
160:        On Error Resume Next

170:        objExcelApp.Visible = False

180:        If Err.Number <> 0 Then
190:            objExcelApp = Nothing
200:            Err.Clear()
210:        End If
220:    End If

        'Now make sure Excel exists
230:    On Error Resume Next
240:    If objExcelApp Is Nothing Then
250:        objExcelApp = GetExcelObject()
260:    End If

270:    If objExcelApp Is Nothing Then
            'Excel doesn't appear to be installed


290:        Err.Clear()
300:        Exit Function
310:    End If

320:    On Error Resume Next

330:    strVersoinNum = objExcelApp.Version
340:    intVersionNumer = Mid(strVersoinNum, 1, InStr(strVersoinNum, ".") - 1)

350:    If intPaperSize = -2 Then
            ' -2 means no paper size was given. Index 7 becomes xlPaperA4 (9) in
            ' GetExcelWorksheetPaperSize.
            intPaperSize = 7
        End If

360:    If intPaperOrientation = -2 Then
            ' Index 0 becomes xlPortrait (1) in GetExcelWorksheetOrientation.
            intPaperOrientation = 0
        End If

370:    If intPDFOptimizedFor = -2 Then
            ' Passed unchanged as the quality argument of ExportAsFixedFormat.
            intPDFOptimizedFor = 0
        End If

        '6.0.22.0 - taking off PDF/A before processing
380:    If My.Computer.FileSystem.FileExists(strExcelDocPath) Then

            'Check if we'll need to modify the PDF/A setting
390:        intCurrentISO = GetLastISO19005Setting(intVersionNumer)

400:        If objGlobalSettings.intPDFACompliant = 0 Then
                'PDFa is not enabled
410:            If Not intCurrentISO = 0 Then
                    'The we need to clear the setting in the registry
420:                SetLastISO19005Setting(intVersionNumer, 0)
430:            End If
440:        Else
                'PDFa is enabled
450:            SetLastISO19005Setting(intVersionNumer, 1)
460:        End If

470:        On Error Resume Next
480:        objExcelDocs = objExcelApp.Workbooks

490:        If Not objExcelDocs Is Nothing Then
500:            objExcelDoc = objExcelDocs.Open(strExcelDocPath)

510:        End If

520:        strOutputReturn = strOutputFile
530:        strOutputReturn = GetTruncatedFullFilePath(strOutputReturn)

540:        Err.Clear()
550:        On Error Resume Next

560:        If Not objExcelDoc Is Nothing Then
                'Different behaviors by different versions of Excel unfortunately
                '6.0.18.0 (Excel 2016)
                'Change all sheets as needed
570:            Dim objWorksheet As Object = Nothing
580:            objExcelWorksheetSheets = objExcelDoc.Worksheets

590:            For Each objWorksheet In objExcelWorksheetSheets
600:                objExcelWorksheetPageSetup = objWorksheet.PageSetup

610:                With objExcelWorksheetPageSetup
620:                    .LeftMargin = objExcelApp.InchesToPoints(0)
630:                    .RightMargin = objExcelApp.InchesToPoints(0)
640:                    .TopMargin = objExcelApp.InchesToPoints(0)
650:                    .BottomMargin = objExcelApp.InchesToPoints(0)
660:                    .HeaderMargin = objExcelApp.InchesToPoints(0)
670:                    .FooterMargin = objExcelApp.InchesToPoints(0)

                        'Excel does not handle orientation in a consistent manner
680:                    .Orientation = GetExcelWorksheetOrientation(intPaperOrientation)
690:                    .PaperSize = GetExcelWorksheetPaperSize(intPaperSize)

700:                    .Zoom = False

                        'These settings are needed primarily for the Excel Sheets and will allow for a nice PDF fit
710:                    .FitToPagesWide = 1
720:                    .FitToPagesTall = 1
730:                End With

                    'AUtofit the columns
740:                On Error Resume Next
750:                objWorksheet.Columns.AutoFit()
760:                Err.Clear()

                    'Release and nullify
770:                mOutlookCode.ReleaseCOM(objExcelWorksheetPageSetup, True)
780:                objExcelWorksheetPageSetup = Nothing
790:                mOutlookCode.ReleaseCOM(objWorksheet, True)
800:                objWorksheet = Nothing
810:            Next

                'Release and nullify
820:            mOutlookCode.ReleaseCOM(objExcelWorksheetSheets, True)
830:            objExcelWorksheetSheets = Nothing
840:            Err.Clear()

' The export always writes to strOutputReturn, never to strOutputFile directly. If Excel saved the
' file with .pdf appended, for example Report.pdf for a target of Report, it is renamed to the
' expected name so the existence checks below find it. This label is also the target of the retry
' after error 9105.
ExportFile:
850:            On Error Resume Next
860:            objExcelDoc.ExportAsFixedFormat(wdExportFormatPDF, strOutputReturn, intPDFOptimizedFor, blnUseISO19005, blnIncludeDocProp, , , blnBitmapMissingFonts)

                'ExportAsFixedFormat in 2016 seems to be broken, so if there is 
                'an error then use SaveAs
870:            If Not Err.Number = 0 Then
880:                Err.Clear()

                    'Failed to save with ExportAsFixedFormat, try SaveAs
890:                On Error Resume Next
900:                objExcelDoc.SaveAs(strOutputReturn, wdFormatPDF)
910:            End If


920:            Err.Clear()
930:            If Not My.Computer.FileSystem.FileExists(strOutputReturn) Then
940:                If My.Computer.FileSystem.FileExists(strOutputReturn & ".pdf") Then
950:                    Dim strNewFile As String = ""
960:                    strNewFile = fncGetFileName(strOutputReturn)
970:                    My.Computer.FileSystem.RenameFile(strOutputReturn & ".pdf", strNewFile)
980:                End If
990:            End If


1000:           If Not My.Computer.FileSystem.FileExists(strOutputReturn) Then
1010:               If Err.Number = 4198 Then

                        'Creating PDF files from Excel workbooks needs a special add-in
1020:                   If intVersionNumer = 12 Then
1030:                       result = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbCrLf & _
                                         "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbCrLf & vbCrLf &
                                         "Do you want to download it now from Microsoft website?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "PDF Converter for Windows")

1040:                       If result = MsgBoxResult.Yes Then
1050:                           Call subExecute("http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en", "", "")
1060:                       End If
1070:                   Else
1080:                       MsgBox("You need to have Microsoft Excel installed to support PDF/XPS format!", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "PDF Converter for Windows")
1090:                   End If

1100:                   GoTo EndError

                    ElseIf Err.Number = 9105 Then
1110:                   Err.Clear() ' The error handlimg in this function's code acts weird, so just clear it here and we'll handle it here

                        'This happens across 2010 to 2016 versions of Excel
                        '6.0.19.0
                        '6.0.20.0 - Important update here
                        'Let's check to see if the user tried to configure something that ended in . 
                        'such as C:\Files\. and change that path to >C:\Files<
1120:                   Dim strFilePath As String
1130:                   Dim strName As String
1140:                   strFilePath = fncGetFolderPath(strOutputFile)
1150:                   strName = fncGetFileName(strOutputFile)

                        'Also see if the file name is too long, and if so truncate it
1160:                   If Len(strName) > 8 Then
1170:                       strName = Left(strName, 8)
1180:                   End If

1190:                   If Not strName = "" Then
1200:                       strOutputFile = fncClearEndSlash(strFilePath) & "\" & strName
1210:                       GoTo ExportFile
1220:                   Else
1230:                       GoTo EndError
                        End If


                    ElseIf Err.Number = 5 Then
1240:                   Err.Clear()

                        'Path not found move on
1250:                   If Not My.Computer.FileSystem.FileExists(strOutputReturn) Then
1260:                       strOutputReturn = ""
1270:                   End If
1280:               Else
                        ' Any other error: if the output file exists anyway the error is ignored,
                        ' otherwise it is reported through GlobalError.
                        If Not Err.Number = 0 Then
                            'There was another error occured
1290:                       If Not My.Computer.FileSystem.FileExists(strOutputReturn) Then
1300:                           GoTo GlobalError
1310:                       Else
1320:                           Err.Clear()
1330:                       End If
                        End If

                    End If


' Reached after the add-in prompt, or when error 9105 left no file name to retry with. The
' workbook is still closed below.
EndError:
1340:               Err.Clear()
1350:           End If

' Marking the workbook saved and closing with SaveChanges False stops Excel from prompting and
' keeps the page-setup changes out of the source file. This runs whenever the workbook opened,
' whether or not the export worked.
StartCleanup:
                'This makes sure that no Close dialog box is shown
1360:           Err.Clear()
1370:           On Error Resume Next
1380:           objExcelDoc.Saved = True

                'Close the workbook, release and nullify objects
1390:           objExcelDoc.Close(0)
1400:           mOutlookCode.ReleaseCOM(objExcelDoc, True)
1410:           objExcelDoc = Nothing
1420:           mOutlookCode.ReleaseCOM(objExcelDocs, True)
1430:           objExcelDocs = Nothing
1440:       End If

        Else
            'File Not Found.
            Exit Function
        End If


' Reached on the normal path, when the workbook failed to open, and after GlobalError. The PDF/A
' setting read before opening is written back here, so the change made for this conversion does
' not persist.
Cleanup:
        'Release and nullify
1450:   On Error Resume Next

1460:   If blnShutdownWord Then
1490:   End If

        'Need to put the ISO19005 setting back in the registry
1500:   SetLastISO19005Setting(intVersionNumer, intCurrentISO)

1510:   Return strOutputReturn

' Entered only by the explicit GoTo when an error left no output file. After reporting, execution
' continues at Cleanup so the PDF/A setting is still restored.
GlobalError:
1540:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.fncConvertExcelDocumentsToPDF")
1550:   Err.Clear()

1560:   Resume Cleanup
    End Function

    ''' <summary>
    ''' Maps the app's orientation index to Excel's: 0 gives xlPortrait (1), 1 gives xlLandscape
    ''' (2), and any other value falls back to portrait.
    ''' </summary>
    Public Function GetExcelWorksheetOrientation(ByVal intPaperOrientation As Integer) As Integer
        Dim intReturn As Integer
        'Convert our orientation to what we need for Workseheets
        'Excel constants
        '1 - xlPortrait
        '2 - xlLandscape
        On Error GoTo Global_Error

        intReturn = 1

        Select Case intPaperOrientation
            Case 0
                intReturn = 1
            Case 1
                intReturn = 2
        End Select

        'Return the value
        Return intReturn

' Reached only if something above raises; after the report the function returns 0.
Global_Error:
1210:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOfficeExcel.GetExcelWorksheetOrientation")
    End Function

    ''' <summary>
    ''' Maps the app's paper index 0 to 41 onto Excel's xlPaper constants. The two numberings
    ''' differ: index 6 gives xlPaperA3 (8) and index 7 gives xlPaperA4 (9). Index 41 and any value
    ''' outside the range give A4.
    ''' </summary>
    Public Function GetExcelWorksheetPaperSize(ByVal intPaperSize As Integer) As Integer

        Dim intReturn As Integer

        On Error GoTo Global_Error

        'Excel Paper Sizes
        'Excel Constant's    'Version 1.1
        Const xlPaperLetter As Integer = 1                        'Letter 8-1/2 x 11 in
        Const xlPaperLetterSmall As Integer = 2                   'Letter Small 8-1/2 x 11 in
        Const xlPaperTabloid As Integer = 3                       'Tabloid 11 x 17 in
        Const xlPaperLedger As Integer = 4                        'Ledger 17 x 11 in
        Const xlPaperLegal As Integer = 5                         'Legal 8-1/2 x 14 in
        Const xlPaperStatement As Integer = 6                     'Statement 5-1/2 x 8-1/2 in
        Const xlPaperExecutive As Integer = 7                     'Executive 7-1/4 x 10-1/2 in
        Const xlPaperA3 As Integer = 8                            'A3 297 x 420 mm
        Const xlPaperA4 As Integer = 9                            'A4 210 x 297 mm
        Const xlPaperA4Small As Integer = 10                      'A4 Small 210 x 297 mm
        Const xlPaperA5 As Integer = 11                           'A5 148 x 210 mm
        Const xlPaperB4 As Integer = 12                           'B4 250 x 354 mm
        Const xlPaperB5 As Integer = 13                           'B5 182 x 257 mm
        Const xlPaperFolio As Integer = 14                        'Folio 8-1/2 x 13 in
        Const xlPaperQuarto As Integer = 15                       'Quarto 215 x 275 mm
        Const xlPaper10x14 As Integer = 16                        '10 x 14 in
        Const xlPaper11x17 As Integer = 17                        '11 x 17 in
        Const xlPaperNote As Integer = 18                         'Note 8-1/2 x 11 in
        Const xlPaperEnvelope9 As Integer = 19                    'Envelope #9 3-7/8 x 8-7/8
        Const xlPaperEnvelope10 As Integer = 20                   'Envelope #10 4-1/8 x 9-1x2
        Const xlPaperEnvelope11 As Integer = 21                   'Envelope #11 4-1/2 x 10-3/8
        Const xlPaperEnvelope12 As Integer = 22                   'Envelope #12 4-3/4 x 11 in
        Const xlPaperEnvelope14 As Integer = 23                   'Envelope #14 5 x 11-1/2
        Const xlPaperCsheet As Integer = 24                       'C size sheet
        Const xlPaperDsheet As Integer = 25                       'D size sheet
        Const xlPaperEsheet As Integer = 26                       'E size sheet
        Const xlPaperEnvelopeDL As Integer = 27                   'Envelope DL 110 x 220mm
        Const xlPaperEnvelopeC3 As Integer = 29                   'Envelope C3  324 x 458 mm
        Const xlPaperEnvelopeC4 As Integer = 30                   'Envelope C4  229 x 324 mm
        ' Values follow Excel's numbering, not declaration order: C5 is 28 and C3 is 29, so keep
        ' each value as written.
        Const xlPaperEnvelopeC5 As Integer = 28                   'Envelope C5  162 x 229 mm
        Const xlPaperEnvelopeC6 As Integer = 31                   'Envelope C6  114 x 162 mm
        Const xlPaperEnvelopeC65 As Integer = 32                  'Envelope C65 114 x 229 mm
        Const xlPaperEnvelopeB4 As Integer = 33                   'Envelope B4  250 x 353 mm
        Const xlPaperEnvelopeB5 As Integer = 34                   'Envelope B5  176 x 250 mm
        Const xlPaperEnvelopeB6 As Integer = 35                   'Envelope B6  176 x 125 mm
        Const xlPaperEnvelopeItaly As Integer = 36                'Envelope 110 x 230 mm
        Const xlPaperEnvelopeMonarch As Integer = 37              'Envelope Monarch 3.875 x 7.5 in
        Const xlPaperEnvelopePersonal As Integer = 38             'Envelope 3 5/8 x 6 1/2 in
        Const xlPaperFanfoldUS As Integer = 39                    'US Std Fanfold 14 7/8 x 11 in
        Const xlPaperFanfoldStdGerman As Integer = 40             'German Std Fanfold 8 1/2 x 12 in
        Const xlPaperFanfoldLegalGerman As Integer = 41           'German Legal Fanfold 8 1/2 x 13 in
        Const xlPaperUser As Integer = 256                        'User-defined

        intReturn = xlPaperA4

        Select Case intPaperSize
            Case 0
                intReturn = xlPaper10x14
            Case 1
                intReturn = xlPaper11x17
            Case 2
                intReturn = xlPaperLetter
            Case 3
                intReturn = xlPaperLetterSmall
            Case 4
                intReturn = xlPaperLegal
            Case 5
                intReturn = xlPaperExecutive
            Case 6
                intReturn = xlPaperA3
            Case 7
                intReturn = xlPaperA4
            Case 8
                intReturn = xlPaperA4Small
            Case 9
                intReturn = xlPaperA5
            Case 10
                intReturn = xlPaperB4
            Case 11
                intReturn = xlPaperB5
            Case 12
                intReturn = xlPaperCsheet
            Case 13
                intReturn = xlPaperDsheet
            Case 14
                intReturn = xlPaperEsheet
            Case 15
                intReturn = xlPaperFanfoldLegalGerman
            Case 16
                intReturn = xlPaperFanfoldStdGerman
            Case 17
                intReturn = xlPaperFanfoldUS
            Case 18
                intReturn = xlPaperFolio
            Case 19
                intReturn = xlPaperLedger
            Case 20
                intReturn = xlPaperNote
            Case 21
                intReturn = xlPaperQuarto
            Case 22
                intReturn = xlPaperStatement
            Case 23
                intReturn = xlPaperTabloid
            Case 24
                intReturn = xlPaperEnvelope9
            Case 25
                intReturn = xlPaperEnvelope10
            Case 26
                intReturn = xlPaperEnvelope11

            Case 27
                intReturn = xlPaperEnvelope12

            Case 28
                intReturn = xlPaperEnvelope14
            Case 29
                intReturn = xlPaperEnvelopeB4

            Case 30
                intReturn = xlPaperEnvelopeB5
            Case 31
                intReturn = xlPaperEnvelopeB6
            Case 32
                intReturn = xlPaperEnvelopeC3
            Case 33
                intReturn = xlPaperEnvelopeC4

            Case 34
                intReturn = xlPaperEnvelopeC5
            Case 35
                intReturn = xlPaperEnvelopeC6
            Case 36
                intReturn = xlPaperEnvelopeC65
            Case 37
                intReturn = xlPaperEnvelopeDL
            Case 38
                intReturn = xlPaperEnvelopeItaly
            Case 39
                intReturn = xlPaperEnvelopeMonarch
            Case 40
                intReturn = xlPaperEnvelopePersonal
            ' Index 41 has no size of its own and shares the A4 fallback.
            Case 41
                intReturn = xlPaperA4

            Case Else
                intReturn = xlPaperA4
        End Select

        'Return the value
        Return intReturn

' Reached only if something above raises; after the report the function returns 0.
Global_Error:
1210:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOfficeExcel.GetExcelWorksheetPaperSize")
    End Function

#End Region


End Module
