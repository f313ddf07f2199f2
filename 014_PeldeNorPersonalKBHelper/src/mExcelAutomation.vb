' Drives Excel through late-bound COM to resave a workbook in .xlsx form. GetExcelObject starts
' Excel by trying version-specific program IDs from newest to oldest. fncConvertExcelDocuments
' reuses the module-level objExcelApp while it still responds, and otherwise fills it from
' GetExcelObject. It then opens the source, saves it to the destination and closes the workbook.
' After an attempted conversion the shared instance is released and set to Nothing, so the next
' call obtains Excel again.
Imports Microsoft.VisualBasic.ApplicationServices

Public Module mExcelAutomation
    Private Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"

    ''' <summary>
    ''' The shared Excel instance; Nothing means none has been started, or the last one was released
    ''' or found unusable.
    ''' </summary>
    Public objExcelApp = Nothing


    ''' <summary>
    ''' Errors are ignored throughout, so calling this with a dead instance or calling it twice does
    ''' no harm.
    ''' </summary>
    Public Sub ShutdownExcel()
        On Error Resume Next
        If Not objExcelApp Is Nothing Then
            objExcelApp.Quit()
            objExcelApp = Nothing
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Each failed CreateObject is cleared so that the next program ID is tried; the order is 17,
    ''' 16, 15, 14 and 12. If every attempt fails, Nothing is returned.
    ''' </summary>
    Public Function GetExcelObject()

        Dim objXlsApp As Object

        On Error Resume Next
        objXlsApp = CreateObject("Excel.Application.17")

        Err.Clear()

        If objXlsApp Is Nothing Then
            On Error Resume Next
            objXlsApp = CreateObject("Excel.Application.16")
            Err.Clear()
            If objXlsApp Is Nothing Then
                On Error Resume Next
                objXlsApp = CreateObject("Excel.Application.15")
                Err.Clear()
                If objXlsApp Is Nothing Then
                    On Error Resume Next
                    objXlsApp = CreateObject("Excel.Application.14")
                    Err.Clear()
                    If objXlsApp Is Nothing Then
                        On Error Resume Next
                        objXlsApp = CreateObject("Excel.Application.12")
                        Err.Clear()


                        If objXlsApp Is Nothing Then
                            On Error Resume Next
                            ' The version-independent program ID is the last resort when no
                            ' specific version registers.
                            objXlsApp = CreateObject("Excel.Application")
                            Err.Clear()
                        End If
                    End If
                End If
            End If
        End If

        Return objXlsApp

ErrorHandler:
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns False only when no Excel instance can be obtained, and deletes the source first in
    ''' that case. Every other path ends at Return True, including a missing source and errors
    ''' routed through ErrorHandler.
    ''' </summary>
    Public Function fncConvertExcelDocuments(strSource As String, strDestination As String, Optional blnShutdownApp As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        'saves the source workbook in XLSX format

        Dim objWordDocument = Nothing
        Dim strDocumentExt As String
        Dim strDestinationWithExt As String

        Dim strFileFolder As String
        Dim strFileName As String

        ' Setting Visible acts as a liveness probe; if it raises, the stale instance is dropped so
        ' that a new one is created below.
        If Not objExcelApp Is Nothing Then
            On Error Resume Next
            objExcelApp.Visible = False
            If Err.Number Then
                objExcelApp = Nothing
                Err.Clear()
            End If
        End If
        On Error Resume Next

        If objExcelApp Is Nothing Then
            'need to initialise Excel

            objExcelApp = GetExcelObject()
        End If

        If objExcelApp Is Nothing Then
            'something went wrong
            My.Computer.FileSystem.DeleteFile(strSource)
            Return False
            Exit Function
        End If

        strDocumentExt = ".xlsx"


        On Error Resume Next
        'open the source workbook if it exists
        If My.Computer.FileSystem.FileExists(strSource) Then
            On Error Resume Next
            objWordDocument = objExcelApp.Workbooks.Open(strSource)

            ' The extension is appended unless the destination already ends in xlsx, compared
            ' case-insensitively; for example, "C:\out\report" becomes "C:\out\report.xlsx", while
            ' "Book.XLSX" is kept as is.
            If LCase(mFileHandling.GetExtensionNameWithoutDotFromFileName(strDestination)) <> "xlsx" Then
                strDestinationWithExt = strDestination & strDocumentExt

            Else
                strDestinationWithExt = strDestination

            End If

            If Not objWordDocument Is Nothing Then
                ' Only the 9105 branch goes round again, after rewriting strDestination; every
                ' other branch leaves the loop.
                While 1

                    On Error Resume Next
                    objWordDocument.SaveAs(strDestinationWithExt, 51)

                    Err.Clear()

                    ' Success is judged by the file existing on disk, not by the absence of an
                    ' error.
                    If Not My.Computer.FileSystem.FileExists(strDestinationWithExt) Then

                        If Err.Number = 9105 Then
                            Err.Clear()

                            'need to rename the existing doc as it exists

                            strFileFolder = mFileHandling.fncGetFolderPath(strDestination)
                            strFileName = mFileHandling.fncGetFileName(strDestination)

                            ' The name is cut to at most eight characters and rebuilt in the same
                            ' folder with a single separating backslash; for example,
                            ' "QuarterlyFigures" becomes "Quarterl".
                            If Len(strFileName) > 8 Then
                                strFileName = Left(strFileName, 8)
                            End If

                            If strFileName <> "" Then
                                strDestination = fncClearEndSlash(strFileFolder) & "\" & strFileName


                            Else
                                ' An empty file name stops the retries.
                                Exit While
                            End If

                        ElseIf Err.Number = 5 Then
                            Err.Clear()
                            ' On error 5 the destination name is blanked if no file was written.
                            If Not My.Computer.FileSystem.FileExists(strDestinationWithExt) Then
                                strDestinationWithExt = ""
                            End If
                            Exit While
                        ElseIf Err.Number Then
                            ' Any other error with no output file goes to the global handler; if
                            ' the file exists anyway, the error is ignored.
                            If Not My.Computer.FileSystem.FileExists(strDestinationWithExt) Then
                                GoTo ErrorHandler

                            Else
                                Err.Clear()
                            End If
                            Exit While
                        Else
                            Exit While
                        End If
                    Else

                        'destination file has been successfully created

                        Err.Clear()

                        Exit While
                    End If
                End While

                Err.Clear()

                On Error Resume Next
                ' The argument 0 closes the workbook without saving it again.
                objWordDocument.Close(0)
            End If
        Else
            ' A missing source skips the Quit and temp-folder steps but still releases COM and
            ' returns True.
            GoTo skipCleanup
        End If

Cleanup:
        On Error Resume Next
        If blnShutdownApp Then
            objExcelApp.Quit()
        End If

        ' The source path is handed to subDeleteTempFilesFolder after each conversion attempt.
        subDeleteTempFilesFolder(strSource)

skipCleanup:
        ReleaseCOM(objWordDocument)
        objWordDocument = Nothing

        ' Releasing the shared instance here means the next conversion starts Excel again through
        ' GetExcelObject.
        ReleaseCOM(objExcelApp)
        objExcelApp = Nothing

        Return True

        Exit Function

ErrorHandler:
        ' After reporting, Resume Cleanup lets the function finish its cleanup and still return
        ' True.
        subGlobalErrorHandler(Err(), Erl(), "MSOffice.fncConvertExcelDocuments")
        Err.Clear()

        Resume Cleanup
    End Function


End Module
