' Converts an Excel workbook to a new file through COM automation of a single shared Excel
' instance held in objExcelApp. fncConvertExcelDocuments reuses that instance if it still
' responds, otherwise asks GetExcelObject for one, and falls back to the early-bound
' Excel.Application class. GetExcelObject tries the versioned ProgIDs 17, 16, 15, 14 and 12 in
' that order, then the version-independent one, and returns the first that starts, or Nothing.
' After the export, the conversion quits Excel and releases the instance, so the next conversion
' starts a new one; ShutdownExcel does the same from outside.
Option Explicit On

Imports Microsoft.Office.Interop


Public Module mExcelAutomation

    Const PDF_XPS_ADDON_SETUP_URL = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"

    ''' <summary>
    ''' Shared by every call in this module; set to Nothing by ShutdownExcel, and dropped by the
    ''' conversion when setting Visible raises an error, which marks an instance that no longer
    ''' responds.
    ''' </summary>
    Public objExcelApp As Object = Nothing

    ''' <summary>
    ''' Quits Excel and drops the shared reference; errors are swallowed, so calling it when no
    ''' instance exists does nothing.
    ''' </summary>
    Public Sub ShutdownExcel()
10:     On Error Resume Next
20:     If Not objExcelApp Is Nothing Then
30:         objExcelApp.Quit
40:         objExcelApp = Nothing
50:     End If

60:     Err.Clear()

    End Sub

    ''' <summary>
    ''' DIM oExcel As Excel.Application
    ''' oExcel = GetExcelObject()
    ''' Requires a reference to Excel but ONLY the Application object to avoid loading Excel until you're sure you have it
    ''' </summary>
    Public Function GetExcelObject() As Object

20:     On Error Resume Next

30:     Dim AppExcel As Object = CreateObject("Excel.Application.17")
40:     Err.Clear()

50:     If AppExcel Is Nothing Then

60:         On Error Resume Next

70:         AppExcel = CreateObject("Excel.Application.16")
80:         Err.Clear()

90:         If AppExcel Is Nothing Then

100:            On Error Resume Next

110:            AppExcel = CreateObject("Excel.Application.15")
120:            Err.Clear()

130:            If AppExcel Is Nothing Then

140:                On Error Resume Next

150:                AppExcel = CreateObject("Excel.Application.14")
160:                Err.Clear()

170:                If AppExcel Is Nothing Then

180:                    On Error Resume Next

190:                    AppExcel = CreateObject("Excel.Application.12")
200:                    Err.Clear()

210:                    If AppExcel Is Nothing Then

220:                        On Error Resume Next

230:                        AppExcel = CreateObject("Excel.Application")
240:                        Err.Clear()


250:                    End If

260:                End If

270:            End If

280:        End If

290:    End If

300:    Return AppExcel

310:    Err.Clear()

    End Function

    ''' <summary>
    ''' Converts an Excel document to a PDF or XPS document
    ''' </summary>
    ''' <param name="strSource">Excel Document name including path</param>
    ''' <param name="strDestination">PDF/XPS document name including path</param>
    ''' <returns>Boolean: True unless Excel could not be started</returns>
    Public Function fncConvertExcelDocuments(strSource As String, strDestination As String) As Boolean

        'Use an object instance to avoid the Add-In conflict
10:     Dim strExtenstion As String
20:     Dim objWorkbooks As Object = Nothing
30:     Dim objWorkbook As Object = Nothing


60:     On Error GoTo ErrorHandler


80:     Dim ExportQuality As Boolean = False 'acExportQualityPrint 0 acExportQualityScreen
90:     Dim OpenAfterExport As Boolean = True
100:    Dim IncludeDocProperties As Boolean = False

110:    If Not (objExcelApp Is Nothing) Then
120:        On Error Resume Next
130:        objExcelApp.Visible = False
140:        If Err.Number Then
150:            objExcelApp = Nothing
160:            Err.Clear()
170:        End If
180:    End If
190:    On Error Resume Next


200:    If (objExcelApp Is Nothing) Then

210:        objExcelApp = GetExcelObject()

220:    End If

230:    If (objExcelApp Is Nothing) Then
240:        On Error Resume Next
250:        objExcelApp = New Excel.Application

260:        If (objExcelApp Is Nothing) Then
270:            My.Computer.FileSystem.DeleteFile(strSource)
280:            Err.Clear()
290:            Exit Function
300:        End If

310:    End If

320:    strExtenstion = ".xlsx"

330:    On Error Resume Next

340:    If My.Computer.FileSystem.FileExists(strSource) Then

350:        On Error Resume Next
360:        objWorkbooks = objExcelApp.Workbooks

370:        If Not (objWorkbooks Is Nothing) Then
380:            objWorkbook = objWorkbooks.Open(strSource)
390:        End If

            ' Appends ".xlsx" unless the destination extension is already xlsx in any letter case,
            ' e.g. "C:\out\report" becomes "C:\out\report.xlsx", "C:\out\report.pdf" becomes
            ' "C:\out\report.pdf.xlsx", and "C:\out\Book.XLSX" is kept as is.
            Dim strFinalDestinationName As String

400:        If LCase(GetExtensionNameWithoutDotFromFileName(strDestination)) <> "xlsx" Then
410:            strFinalDestinationName = strDestination & strExtenstion
420:        Else
430:            strFinalDestinationName = strDestination
440:        End If

450:        If Not objWorkbook Is Nothing Then
' Export type 0 requests PDF output; if that call raises, the workbook is saved instead with file
' format 51, the Open XML workbook format. The jump back here comes after the destination name is
' cut to its first eight characters in the same folder, e.g. "QuarterlyReport" becomes "Quarterl".
ReTry:
460:            On Error Resume Next
470:            objWorkbook.ExportAsFixedFormat(0, strFinalDestinationName, 0, OpenAfterExport, IncludeDocProperties, , , ExportQuality)
480:            If Err.Number Then
490:                Err.Clear()

500:                On Error Resume Next
510:                objWorkbook.SaveAs(strFinalDestinationName, 51)

520:            End If


530:            Err.Clear()


570:            If My.Computer.FileSystem.FileExists(strFinalDestinationName) = False Then

580:                If Err.Number = 9105 Then
590:                    Err.Clear()

600:                    Dim strLeftName As String
610:                    Dim strPath As String

620:                    strPath = fncGetFolderPath(strDestination)
630:                    strLeftName = fncGetFileName(strDestination)

640:                    If Len(strLeftName) > 8 Then
650:                        strLeftName = Left(strLeftName, 8)
660:                    End If


670:                    If strLeftName <> "" Then

680:                        strDestination = fncClearEndSlash(strPath) & "\" & strLeftName

690:                        GoTo ReTry

700:                    Else

710:                    End If


                ElseIf Err.Number = 5 Then

720:                    Err.Clear()
730:                    If My.Computer.FileSystem.FileExists(strFinalDestinationName) = False Then
740:                        strFinalDestinationName = ""
750:                    Else
760:                    End If

                ElseIf Err.Number Then

770:                    If My.Computer.FileSystem.FileExists(strFinalDestinationName) = False Then
                            ' Doesnt exist
780:                        GoTo ErrorHandler
790:                    Else
800:                        Err.Clear()

810:                    End If
                End If

820:                Err.Clear()
830:            End If


840:            Err.Clear()


850:            On Error Resume Next
860:            objWorkbook.Saved = True

870:            objWorkbook.Close(0) 'wdDoNotSaveChanges

880:            Call ReleaseCOM2(objWorkbook, False)
890:            Call ReleaseCOM2(objWorkbooks, False)

900:            objWorkbooks = Nothing
910:        End If

' Reached both after a normal export and by Resume from ErrorHandler, so Excel is quit and
' released even when the export fails. The source path is then handed to subDeleteTempFilesFolder.
' When the source file does not exist, this block is skipped and Excel stays running.
ExitHere:
920:        On Error Resume Next
930:        objExcelApp.Quit()

940:        Call ReleaseCOM2(objExcelApp, True)

950:        Call subDeleteTempFilesFolder(strSource)

960:    End If


970:    Return True
980:    Exit Function

' Reports the failure with the numbered label from Erl, then resumes at ExitHere, so the function
' still returns True. Only the early exit taken when no Excel instance could be created returns
' False, and that exit also deletes the source file.
ErrorHandler:

990:    subGlobalErrorHandler(Err, Erl(), "MSOffice.fncConvertExcelDocuments")

1000:   Err.Clear()

1010:   Resume ExitHere

    End Function

End Module
